/*
 * Folds one zone's post-processed results into the building totals, weighting each monthly and
 * yearly value by the zone's share of the building's floor area. Each call adds to the building
 * fields, so calling it once per zone builds the area-weighted building figures, and passing the
 * same zone twice counts it twice. Heating, cooling and lighting points are derived from the
 * zone's values with the same constants the group step uses.
 */
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Constantes;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Moteur.Eex;


namespace RT2012.Postpro_RT2012
{
    static class PostPro_RT_Calcul_Batiment_B
    {
        public static void Post_Traitement_Final(RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment, 
            RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B)
        {
            // Zone area over building area: a 200 m² zone in a 1000 m² building gives 0.2, so a
            // zone monthly heating need of 10 adds 2 to that building month.
            double _Coef_Ssh = aRT_Data_Sortie_Zone_B.O_Shon_RT / aRT_Data_Sortie_Batiment_B.O_Shon_RT;
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Batiment_B.O_B_Ch_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Batiment_B.O_B_Fr_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Batiment_B.O_B_Ecl_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i].Valeur * _Coef_Ssh;
                // Points are added from the zone's own area-weighted share, so each call adds
                // only this zone's contribution.
                aRT_Data_Sortie_Batiment_B.O_B_Ch_pts_mois[i].Valeur += RT_Constantes.m_Alpha1 * aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Batiment_B.O_B_Fr_pts_mois[i].Valeur += RT_Constantes.m_Alpha2 * aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_mois[i].Valeur += RT_Constantes.m_Beta * aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i].Valeur * _Coef_Ssh;
                // The zone's total points are already built from its groups, so they are only
                // weighted here rather than rebuilt from the constants.
                aRT_Data_Sortie_Batiment_B.O_Bbio_pts_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_Bbio_pts_mois[i].Valeur * _Coef_Ssh;
            }
            aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel += aRT_Data_Sortie_Zone_B.O_B_Ch_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel += aRT_Data_Sortie_Zone_B.O_B_Fr_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel += aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel * _Coef_Ssh;
            // As for the months, the yearly points are taken from this zone's area-weighted
            // share.
            aRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel += RT_Constantes.m_Alpha1 * aRT_Data_Sortie_Zone_B.O_B_Ch_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel += RT_Constantes.m_Alpha2 * aRT_Data_Sortie_Zone_B.O_B_Fr_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel += RT_Constantes.m_Beta * aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel += aRT_Data_Sortie_Zone_B.O_Bbio_pts_annuel * _Coef_Ssh;

        }// fin de fonction Post_Traitement_Final
    }// fin de classe Postpro_RT_Calcul_Batiment_B
}// fin de namespace
