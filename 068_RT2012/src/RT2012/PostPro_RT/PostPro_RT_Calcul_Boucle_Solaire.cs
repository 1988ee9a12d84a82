/*
 * Accumulates hourly solar-loop output into building and zone totals and turns those totals into
 * renewable primary energy per unit of floor area. The hourly methods read the current hour from
 * Cadenceur and add the loop's solar and auxiliary power to running sums, scaled by the assembly
 * count and the loop's ratio. The Aepenr methods read those sums, so they give the full result
 * only after every hour has been added; nothing here resets them.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using System.Runtime;
using COMETH.Moteur;
using RT2012.Sortie.RT_Data_Sortie_C;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Zone;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Moteur.Constantes; 
using COMETH;

namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Classe principale représentant le post-traitement sur les data en sortie de calcul pour la réglementation thermique 2012.
    /// </summary>
    class PostPro_RT_Calcul_Boucle_Solaire : COMETH_Objet
    {
        #region Constructeur

        public PostPro_RT_Calcul_Boucle_Solaire()
        {
        }

        #endregion

        #region Fonctions

        /// <summary>
        /// Adds one hour to the building sums: O_P_sol and O_p_p are indexed by the current hour,
        /// then multiplied by nb_assembl and by GetRatio, which receives the four ratios unchanged.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, COMETH_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire, double aRatioCh, double aRatioFr, double aRatioECS, double aRatChECS)
        {
            int lHeure = Cadenceur.T_Simul.Valeur;
            aRT_Data_Batiment_C.O_E_Sol_bat += aData_Sortie_Boucle_Solaire.O_P_sol[lHeure] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
            aRT_Data_Batiment_C.O_E_ef_aux_bat += aData_Sortie_Boucle_Solaire.O_p_p[lHeure] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
        }
        /// <summary>
        /// Same accumulation as the building method, but into the zone's own sums.
        /// </summary>
        public void Post_Traitement_Horaire_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C, COMETH_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire, double aRatioCh, double aRatioFr, double aRatioECS, double aRatChECS)
        {
            int lHeure = Cadenceur.T_Simul.Valeur;
            aRT_Data_Zone_C.O_E_Sol_zone += aData_Sortie_Boucle_Solaire.O_P_sol[lHeure] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
            aRT_Data_Zone_C.O_E_ef_aux_zone += aData_Sortie_Boucle_Solaire.O_p_p[lHeure] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
        }
        public double Aepenr_Boucle_Solaire(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C)
        {
            double lRes = 0;
            // Auxiliary electricity is weighted by the electricity primary-energy coefficient and
            // subtracted from solar energy; a negative difference is clamped to 0 before dividing
            // by O_Shon_RT × 1000.
            lRes = Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat - COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite) * aRT_Data_Batiment_C.O_E_ef_aux_bat) / (aRT_Data_Batiment_C.O_Shon_RT * 1000);
            return lRes;
        }
        public double Aepenr_Boucle_Solaire_PEBN(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C)
        {
            // No auxiliary deduction here, e.g. O_E_Sol_bat = 50000 and O_Shon_RT = 100 give 50000
            // / 100000 = 0.5, which is both stored in E_ep_ren_Sol and returned.
            aRT_Data_Batiment_C.E_ep_ren_Sol = Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat) / (aRT_Data_Batiment_C.O_Shon_RT * 1000);
            return Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat) / (aRT_Data_Batiment_C.O_Shon_RT * 1000);
        }
        /// <summary>
        /// Zone counterpart of Aepenr_Boucle_Solaire, using the zone's sums and its own O_Shon_RT.
        /// </summary>
        public double Aepenr_Boucle_Solaire_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C)
        {
            return Math.Max(0, aRT_Data_Zone_C.O_E_Sol_zone - COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite) * aRT_Data_Zone_C.O_E_ef_aux_zone) / (aRT_Data_Zone_C.O_Shon_RT * 1000);
        }

        #endregion


    }
}
