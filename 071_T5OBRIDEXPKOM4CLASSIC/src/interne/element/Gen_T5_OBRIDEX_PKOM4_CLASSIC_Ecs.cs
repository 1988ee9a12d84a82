using RT2012.Extensions;
using T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase;
using System;
namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.element
{
    /// <summary>
    /// Classe spécifique pour la fonction ECS
    /// </summary>
    /// <since>RT2012-1.0.0.12</since>
    internal class Gen_T5_OBRIDEX_PKOM4_CLASSIC_Ecs : GenPac_Ecs
    {
        /// <summary>
        /// Débit volumique total d'air traversant l'évaporateur en mode ECS (m3/h)
        /// </summary>
        public double Qv_Air_evap_tot { get; set; }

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
