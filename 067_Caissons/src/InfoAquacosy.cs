/*
 * Plain record of figures for one named entry, with separate smea and smeaMI values.
 */
namespace Caissons
{
    public class InfoAquacosy
    {
        public string aqua;
        public double puissance;
        public double cop;
        public double ua;
        public double pabs;
        public double debit;
        public double smea;
        public double smeaMI;
    }
}
