/*
 * Declares settable inertia data extending IObjetBase: three A-prefixed and three C-prefixed
 * doubles paired by the suffixes q, s and a, plus Nbj_seq.
 */
using RT2012.Extensions;


namespace COMETH.Moteur.Bat.Inertie
{
    public interface NORBEMEX_Inertie : IObjetBase
    {
        double Amq { get; set; }
        double Ams { get; set; }
        double Ama { get; set; }

        double Cmq { get; set; }
        double Cms { get; set; }
        double Cma { get; set; }
        int Nbj_seq { get; set; }
    }
}
