using RT2012.Extensions;
using T5_ALDENEX_PAC_NRP.interne.elementbase;
using System;
namespace T5_ALDENEX_PAC_NRP.interne.element
{
    /// <summary>
    /// Classe spécifique pour la fonction ECS
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    internal class Gen_T5_ALDENEX_PAC_NRP_Ecs : GenPac_AirExtEauEcs
    {
        /// <summary>
        /// <see cref="IMoteur_Generateur_Thermodynamique_Fonction.Run_(double, double)"/>
        /// </summary>
        /// <since>RT2012-1.0.0.12</since>
        public Double Run_Ecs(double ipQreq, double ipTheta_aval, double ipRat_puiDispo, DonneesCalendrier ipDonneesCalendrier)
        {
            // Stores the calendar first so the base Run_Ecs sees the current hour's data.
            _DonneesCalendrier = ipDonneesCalendrier;
            return Run_Ecs(ipQreq, ipTheta_aval, ipRat_puiDispo);
        }
    }
}
