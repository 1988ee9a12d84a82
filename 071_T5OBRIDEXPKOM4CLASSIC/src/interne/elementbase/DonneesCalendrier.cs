/*
 * Groups the engine outputs for legal hour, month, weekday, day of month and simulation time that
 * the generator run methods store.
 */
using RT2012.Extensions;

namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase
{
    class DonneesCalendrier
    {
        public ISortieMoteur<int> Heure_Legal { get; set; }

        public ISortieMoteur<RT_Mois> IMOIS { get; set; }

        public ISortieMoteur<RT_Jour> Jsem { get; set; }

        public ISortieMoteur<int> Jmois { get; set; }

        public ISortieMoteur<int> T_Simul { get; set; }
    }
}
