namespace LandaNia.Data
{
    /// <summary>
    /// Performance figures of one Aquacosy heat pump water heater; the tank size is the enum that
    /// InfoAquacosy and CalculDonneesAeraulix map the script's label onto.
    /// </summary>
    public class InfoAquacosy
    {
        public SoltaRix.TypeAquacosy aqua;
        public double puissance;
        public double cop;
        public double ua;
        public double pabs;
        public double debit;
        public double smea;
        public double smeaMI;
    }
}
