/*
 * Gives the heating generator a Run_Ch overload that stores the engine's calendar data in the
 * inherited _DonneesCalendrier field. It then hands the demand and temperature arguments to the
 * four-argument Run_Ch of the base class.
 */
using RT2012.Extensions;
using T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase;
using System;
namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.element
{
    /// <summary>
    /// Classe spécifique pour la fonction Chauffage
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    internal class Gen_T5_OBRIDEX_PKOM4_CLASSIC_Chauffage : GenPac_AirExtEauCh
    {
        /// <summary>
        /// <see cref="IMoteur_Generateur_Thermodynamique_Fonction.Run_(double, double)"/>
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public Double Run_Ch(
            double ipQreq,
            double ipTheta_aval,
            double ipQreq_Fr,
            double ipTheta_aval_Fr,
            double ipRat_puiDispo,
            DonneesCalendrier ipDonneesCalendrier)
        {
            // Assigned before the delegated call, so the calendar data is already in place when
            // the inherited computation runs.
            _DonneesCalendrier = ipDonneesCalendrier;
            return Run_Ch(ipQreq, ipTheta_aval, ipQreq_Fr, ipTheta_aval_Fr);
        }
    }
}
