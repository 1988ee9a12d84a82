/*
 * Merges one group's results into its zone, weighting them by the group's share of the zone floor
 * area. The matching COMETH group is found by Index, its window surfaces are folded into the zone
 * orientation shares, and the mean of its O_Hg_es is added to Hg_es_hiver. Ventilation means are
 * then taken from the zone, and monthly and yearly needs and points are accumulated. Each call
 * adds to the zone totals, so passing the same group twice counts it twice.
 */
using System;
using System.Linq;

using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;


namespace RT2012.Postpro_RT2012
{
    static class PostPro_RT_Calcul_Zone_B
    {
        public static void Post_Traitement_Final(RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B, COMETH_Data_Sortie_Zone aData_Sortie_Zone_B, RT_Data_Sortie_Groupe_B aRTData_Sortie_Groupe_B)
        {
            // Group area over zone area: a 50 m² group in a 200 m² zone gives 0.25, so a group
            // yearly heating need of 8 adds 2.
            double _Coef_Ssh = aRTData_Sortie_Groupe_B.O_Shon_RT / aRT_Data_Sortie_Zone_B.O_Shon_RT;
            foreach (COMETH_Data_Sortie_Groupe _Data_Sortie_Groupe in aData_Sortie_Zone_B.Data_Sortie_Groupe_Collection)
            {
                // Only the COMETH group whose Index equals the RT group's Index contributes window
                // surfaces and Hg_es; if none matches, the shares are still divided by A_baies
                // below.
                if (_Data_Sortie_Groupe.Index == aRTData_Sortie_Groupe_B.Index)
                {
                    aRT_Data_Sortie_Zone_B.Part_baies_est = aRT_Data_Sortie_Zone_B.Part_baies_est * aRT_Data_Sortie_Zone_B.A_baies + _Data_Sortie_Groupe.O_Surf_baies_verti_est;
                    aRT_Data_Sortie_Zone_B.Part_baies_nord = aRT_Data_Sortie_Zone_B.Part_baies_nord * aRT_Data_Sortie_Zone_B.A_baies + _Data_Sortie_Groupe.O_Surf_baies_verti_nord;
                    aRT_Data_Sortie_Zone_B.Part_baies_sud = aRT_Data_Sortie_Zone_B.Part_baies_sud * aRT_Data_Sortie_Zone_B.A_baies + _Data_Sortie_Groupe.O_Surf_baies_verti_sud;
                    aRT_Data_Sortie_Zone_B.Part_baies_ouest = aRT_Data_Sortie_Zone_B.Part_baies_ouest * aRT_Data_Sortie_Zone_B.A_baies + _Data_Sortie_Groupe.O_Surf_baies_verti_ouest;
                    aRT_Data_Sortie_Zone_B.Part_baies_horiz = aRT_Data_Sortie_Zone_B.Part_baies_horiz * aRT_Data_Sortie_Zone_B.A_baies + _Data_Sortie_Groupe.O_Surf_baies_horiz;
                    // The group's mean is added, so over several groups Hg_es_hiver holds a sum of
                    // means; Average throws if O_Hg_es is empty.
                    aRT_Data_Sortie_Zone_B.Hg_es_hiver = aRT_Data_Sortie_Zone_B.Hg_es_hiver + (_Data_Sortie_Groupe.O_Hg_es).Average();                    
                }
            }//fin foreach sur les groupes
            // Earlier shares are turned back into surfaces above before the group is added, and the
            // sum is divided by the zone window area again here. A zero window area makes them infinite or
            // undefined.
            aRT_Data_Sortie_Zone_B.Part_baies_est = aRT_Data_Sortie_Zone_B.Part_baies_est / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_nord = aRT_Data_Sortie_Zone_B.Part_baies_nord / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_sud = aRT_Data_Sortie_Zone_B.Part_baies_sud / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_ouest = aRT_Data_Sortie_Zone_B.Part_baies_ouest / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_horiz = aRT_Data_Sortie_Zone_B.Part_baies_horiz / aRT_Data_Sortie_Zone_B.A_baies;
            // Ventilation values take the zone mean on every call, so with several groups they are
            // set to the same value each time.
            aRT_Data_Sortie_Zone_B.H_Vent_Hiver = aData_Sortie_Zone_B.H_vent.Average();
            aRT_Data_Sortie_Zone_B.H_V_Def_Hiver = aData_Sortie_Zone_B.H_v_def.Average();
            // Monthly and yearly points are weighted copies of the group's points, which keeps the
            // zone points in line with its area-weighted needs.
            for (int i_Mois = 0; i_Mois < 12; i_Mois++)
            {
                //Postpro des résults agréggés en zone
                aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i_Mois].Valeur += aRTData_Sortie_Groupe_B.O_B_Ch_mois[i_Mois].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i_Mois].Valeur += aRTData_Sortie_Groupe_B.O_B_Fr_mois[i_Mois].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i_Mois].Valeur += aRTData_Sortie_Groupe_B.O_B_Ecl_mois[i_Mois].Valeur * _Coef_Ssh;
                aRT_Data_Sortie_Zone_B.O_Bbio_pts_mois[i_Mois].Valeur += aRTData_Sortie_Groupe_B.O_Bbio_pts_mois[i_Mois].Valeur * _Coef_Ssh;
            }
            aRT_Data_Sortie_Zone_B.O_B_Ch_annuel += aRTData_Sortie_Groupe_B.O_B_Ch_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Zone_B.O_B_Fr_annuel += aRTData_Sortie_Groupe_B.O_B_Fr_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel += aRTData_Sortie_Groupe_B.O_B_Ecl_annuel * _Coef_Ssh;
            aRT_Data_Sortie_Zone_B.O_Bbio_pts_annuel += aRTData_Sortie_Groupe_B.O_Bbio_pts_annuel * _Coef_Ssh;            
        }

}// fin de classe Postpro_RT_Calcul_Zone_B
}// fin de namespace
