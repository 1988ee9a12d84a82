/*
 * Folds one group's RT results into its zone. Needs and Bbio points are added with the group's
 * SHON share as weight, and window orientation shares are rebuilt from summed areas. The winter
 * ventilation averages are refreshed at the same time. The zone object keeps its shares and sums
 * between calls, and each call handles one group. For this reason, the stored shares are converted
 * back to areas before the new group's areas are added.
 */
using System;
using System.Linq;



using COMETH.Moteur;
using COMETH.Data;
using COMETH.Data.Sortie.Bat;
using COMETH.Data.Sortie.Bat.Data_Zone;
using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH;

namespace RT2012.PostPro_RT
{
    class PostPro_RT_Calcul_Zone_B : COMETH_Objet
    {
        public void Post_Traitement_Final(RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B, COMETH_Data_Sortie_Zone aData_Sortie_Zone_B, RT_Data_Sortie_Groupe_B aRTData_Sortie_Groupe_B)
        {
            // pondération des Bilans bbio en fonction de la SHON
            Double lrapport = aRTData_Sortie_Groupe_B.O_Shon_RT / aRT_Data_Sortie_Zone_B.O_Shon_RT;

            // Turn the shares stored by earlier calls back into summed areas.
            aRT_Data_Sortie_Zone_B.Part_baies_est = aRT_Data_Sortie_Zone_B.Part_baies_est * aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_nord = aRT_Data_Sortie_Zone_B.Part_baies_nord * aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_sud = aRT_Data_Sortie_Zone_B.Part_baies_sud * aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_ouest = aRT_Data_Sortie_Zone_B.Part_baies_ouest * aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_horiz = aRT_Data_Sortie_Zone_B.Part_baies_horiz * aRT_Data_Sortie_Zone_B.A_baies;

            // Only groups in the zone collection whose Index matches the passed group contribute.
            // If none matches, the areas stay as they were and Hg_es_hiver is unchanged.
            foreach (COMETH_Data_Sortie_Groupe Groupe_courant in aData_Sortie_Zone_B.Data_Sortie_Groupe_Collection)
            {
                if (Groupe_courant.Index == aRTData_Sortie_Groupe_B.Index)
                {
                    aRT_Data_Sortie_Zone_B.Part_baies_est += Groupe_courant.O_Surf_baies_verti_est;
                    aRT_Data_Sortie_Zone_B.Part_baies_nord += Groupe_courant.O_Surf_baies_verti_nord;
                    aRT_Data_Sortie_Zone_B.Part_baies_sud += Groupe_courant.O_Surf_baies_verti_sud;
                    aRT_Data_Sortie_Zone_B.Part_baies_ouest += Groupe_courant.O_Surf_baies_verti_ouest;
                    aRT_Data_Sortie_Zone_B.Part_baies_horiz += Groupe_courant.O_Surf_baies_horiz;
                    // Unlike the two averages set below, this is added, so the zone value grows by
                    // the mean of each matching group's O_Hg_es series.
                    aRT_Data_Sortie_Zone_B.Hg_es_hiver += Groupe_courant.O_Hg_es.Average();
                }
            }

            // A_baies is read here but never set, so it must already hold the zone's total window
            // area. For example, 12 m² facing south over 48 m² gives 0.25.
            aRT_Data_Sortie_Zone_B.Part_baies_est = aRT_Data_Sortie_Zone_B.Part_baies_est / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_nord = aRT_Data_Sortie_Zone_B.Part_baies_nord / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_sud = aRT_Data_Sortie_Zone_B.Part_baies_sud / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_ouest = aRT_Data_Sortie_Zone_B.Part_baies_ouest / aRT_Data_Sortie_Zone_B.A_baies;
            aRT_Data_Sortie_Zone_B.Part_baies_horiz = aRT_Data_Sortie_Zone_B.Part_baies_horiz / aRT_Data_Sortie_Zone_B.A_baies;

            // These zone averages are set, not added, so repeated calls for each group give the
            // same value.
            aRT_Data_Sortie_Zone_B.H_Vent_Hiver = aData_Sortie_Zone_B.H_vent.Average();
            // Like H_Vent_Hiver, this is assigned from the zone's own series and does not depend
            // on the group.
            aRT_Data_Sortie_Zone_B.H_V_Def_Hiver = aData_Sortie_Zone_B.H_v_def.Average();

            // The weight is group SHON over zone SHON; for example, a 50 m² group in a 200 m² zone
            // adds a quarter of its values.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur * lrapport;
                aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur * lrapport;
                aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur * lrapport;
                aRT_Data_Sortie_Zone_B.O_Bbio_pts_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_Bbio_pts_mois[i].Valeur * lrapport;
            }
            // Annual needs and points use the same weight, so the annual totals stay the weighted
            // sum of the groups' annual values.
            aRT_Data_Sortie_Zone_B.O_B_Ch_annuel += aRTData_Sortie_Groupe_B.O_B_Ch_annuel * lrapport;
            aRT_Data_Sortie_Zone_B.O_B_Fr_annuel += aRTData_Sortie_Groupe_B.O_B_Fr_annuel * lrapport;
            aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel += aRTData_Sortie_Groupe_B.O_B_Ecl_annuel * lrapport;
            aRT_Data_Sortie_Zone_B.O_Bbio_pts_annuel += aRTData_Sortie_Groupe_B.O_Bbio_pts_annuel * lrapport;
        }
    }
}
