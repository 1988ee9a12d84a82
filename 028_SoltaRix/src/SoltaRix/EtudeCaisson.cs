/*
 * Settable property bag; CdepCaisson starts as an empty string, the other strings may be null, and
 * every number starts at zero until a caller sets it.
 */
namespace SoltaRix
{
    public class EtudeCaisson
    {
        public string CdepCaisson { get; set; } = string.Empty;
        public string? Nom { get; set; }
        public string? Code { get; set; }
        public double PuissanceBase { get; set; }
        public double PuissanceBaseInsufflation { get; set; }
        public double PuissancePointeInsufflation { get; set; }
        public double QvSou { get; set; }
        public double Smea { get; set; }
        public double QvRep { get; set; }
        public double PuissancePointe { get; set; }
        public double RatioPuissanceDebit { get; set; }
        public string? Reseau { get; set; }
    }
}
