/*
 * Gives the cooling generator a Run_Fr overload that stores the engine's calendar data in the
 * inherited _DonneesCalendrier field. It then passes the cooling and hot-water demands to the
 * four-argument Run_Fr of the base class.
 */
using RT2012.Extensions;
using T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase;
using System;
namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.element
{
    /// <summary>
    /// Classe spécifique pour la fonction Refroidissement
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    internal class Gen_T5_OBRIDEX_PKOM4_CLASSIC_Refroidissement : GenPac_AirExtEauFr
    {
        /// <summary>
        /// <see cref="IMoteur_Generateur_Thermodynamique_Fonction.Run_(double, double)"/>
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public Double Run_Fr(double ipQreq, double ipTheta_aval, double ipQreq_Ecs, double ipTheta_aval_Ecs, double ipRat_puiDispo, DonneesCalendrier ipDonneesCalendrier)
        {
            // Assigned first, so the delegated computation reads the current calendar data rather
            // than the previous call's.
            _DonneesCalendrier = ipDonneesCalendrier;
            return Run_Fr(ipQreq, ipTheta_aval, ipQreq_Ecs, ipTheta_aval_Ecs);
        }
    }
}
