/*
 * Accumulates the solar loop's energy and its auxiliary electricity, hour by hour, into building
 * and zone outputs. It then turns the totals into a value per unit of reference area. The hourly
 * methods only add and never reset, so they must run once per simulated hour before any Aepenr
 * method reads the totals.
 */
using RE2020.Core;
using System;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;


namespace RE2020.Services.PostProcessing 
{
	internal class PostPro_RT_Calcul_Boucle_Solaire : COMETH_Objet
    {
		public PostPro_RT_Calcul_Boucle_Solaire()
			:base()
		{
            
		}
        /// <summary>
        /// Production and auxiliary consumption use the same nb_assembl multiplier and the same
        /// GetRatio share, so both are split between uses in the same proportion.
        /// </summary>
        public void Post_Traitement_Horaire(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C, COMETH_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire, 
            double aRatioCh, double aRatioFr, double aRatioECS,double aRatChECS)
        {
            // The current simulation hour is the index into the hourly series O_P_sol and O_p_p.
            int lHour = Cadenceur.T_Simul.Valeur;
            aRT_Data_Batiment_C.O_E_Sol_bat += aData_Sortie_Boucle_Solaire.O_P_sol[lHour] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
            aRT_Data_Batiment_C.O_E_ef_aux_bat += aData_Sortie_Boucle_Solaire.O_p_p[lHour] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
        }

        public void Post_Traitement_Horaire_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C, COMETH_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire,
            double aRatioCh, double aRatioFr, double aRatioECS,double aRatChECS)
        {
            int lHour = Cadenceur.T_Simul.Valeur;
            aRT_Data_Zone_C.O_E_Sol_zone += aData_Sortie_Boucle_Solaire.O_P_sol[lHour] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS, aRatChECS);
            aRT_Data_Zone_C.O_E_ef_aux_zone += aData_Sortie_Boucle_Solaire.O_p_p[lHour] * aData_Sortie_Boucle_Solaire.nb_assembl * aData_Sortie_Boucle_Solaire.GetRatio(aRatioCh, aRatioFr, aRatioECS,aRatChECS);
        }

        public double Aepenr_Boucle_Solaire(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C)
        {
            // Only the numerator is clamped at zero. Example: O_E_Sol_bat 5000, O_E_ef_aux_bat
            // 1000, coefficient 2 and O_SREF 100 give max(0, 5000 − 2000) / 100000 = 0.03. A zero
            // O_SREF yields infinity or NaN, not an exception.
            return Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat - RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite) * (aRT_Data_Batiment_C.O_E_ef_aux_bat)) / (aRT_Data_Batiment_C.O_SREF * 1000);
        }

        public double Aepenr_Boucle_Solaire_PEBN(RT_Data_Sortie_Batiment_C aRT_Data_Batiment_C)
        {
            // Unlike Aepenr_Boucle_Solaire, the auxiliary electricity is not deducted here, and
            // the result is both stored in E_ep_ren_Sol and returned.
            aRT_Data_Batiment_C.E_ep_ren_Sol = Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat) / (aRT_Data_Batiment_C.O_SREF * 1000);
            return Math.Max(0, aRT_Data_Batiment_C.O_E_Sol_bat) / (aRT_Data_Batiment_C.O_SREF * 1000);
        }

        public double Aepenr_Boucle_Solaire_Zone(RT_Data_Sortie_Zone_C aRT_Data_Zone_C)
        {
            // Same formula as Aepenr_Boucle_Solaire, applied to the zone totals that
            // Post_Traitement_Horaire_Zone builds.
            return Math.Max(0, aRT_Data_Zone_C.O_E_Sol_zone - RT_Coefficients_EP.m_Coef_EP(E_Id_En_Gen.Electricite) * (aRT_Data_Zone_C.O_E_ef_aux_zone)) / (aRT_Data_Zone_C.O_SREF * 1000);
        }
    }
}
