namespace LandaNia.Data
{
    /// <summary>
    /// Per-dwelling flows, power and consumption coefficients, as GetInfo reads them; flow fields
    /// left unset read as zero.
    /// </summary>
    public class InfoLogement
    {
        public string nom;
        public double debit = 0;
        public double debitPointe = 0;
        public double debitMin = 0;
        public double debitMax = 0;
        public double QvPV = 0;
        public double QvGV = 0;
        public double smea;
        public double puissance;
        public double Qvrep = 0;
        public double QvSou = 0;
        public double cdep1;
        public double cdep2;
        public double cdep3a;
        public double cdep3b;
    }
}
