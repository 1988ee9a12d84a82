/*
 * Adds one group's B results into its zone, weighting each value by the group's share of the zone
 * reference area (group O_SREF divided by zone O_SREF). From the engine's zone output, the group
 * entry with the matching Index contributes its window surfaces and its mean O_Hg_es. The
 * zone-wide H_vent and H_v_def arrays are averaged into their fields. Monthly and annual needs and
 * Bbio points accumulate with +=, so calling this once per group yields the area-weighted zone
 * total.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using System.Linq;

namespace RE2020.Services.PostProcessing
{
    internal class PostPro_RT_Calcul_Zone_B : COMETH_Objet
    {
        #region Méthodes de classe

        public void Post_Traitement_Final(RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B,
                                          COMETH_Data_Sortie_Zone aData_Sortie_Zone_B,
                                          RT_Data_Sortie_Groupe_B aRTData_Sortie_Groupe_B)
        {
            // Example: a 30 m² group in a 120 m² zone gives ratio 0.25.
            double ratio = aRTData_Sortie_Groupe_B.O_SREF / aRT_Data_Sortie_Zone_B.O_SREF;

            // The Part_baies fields receive raw window surfaces here rather than fractions.
            // Enumerable.Average throws on an empty O_Hg_es sequence.
            foreach (COMETH_Data_Sortie_Groupe item in aData_Sortie_Zone_B.Data_Sortie_Groupe_Collection)
            {
                if (item.Index == aRTData_Sortie_Groupe_B.Index)
                {
                    aRT_Data_Sortie_Zone_B.Part_baies_est += item.O_Surf_baies_verti_est;
                    aRT_Data_Sortie_Zone_B.Part_baies_nord += item.O_Surf_baies_verti_nord;
                    aRT_Data_Sortie_Zone_B.Part_baies_sud += item.O_Surf_baies_verti_sud;
                    aRT_Data_Sortie_Zone_B.Part_baies_ouest += item.O_Surf_baies_verti_ouest;
                    aRT_Data_Sortie_Zone_B.Part_baies_horiz += item.O_Surf_baies_horiz;
                    aRT_Data_Sortie_Zone_B.Hg_es_hiver += item.O_Hg_es.Average();
                }
            }

            // These averages are overwritten, not summed, so repeated calls leave the same value.
            // Average throws if the array is empty.
            aRT_Data_Sortie_Zone_B.H_Vent_Hiver = aData_Sortie_Zone_B.H_vent.Average();
            aRT_Data_Sortie_Zone_B.H_V_Def_Hiver = aData_Sortie_Zone_B.H_v_def.Average();

            // Each month adds the group value times ratio, and the Bbio points are weighted the
            // same way as the needs.
            for (int i = 0; i < 12; i++)
            {
                // Somme des Besoins mensuels
                aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur * ratio;
                aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur * ratio;
                aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur * ratio;

                // Somme des points Bbio mensuels
                aRT_Data_Sortie_Zone_B.O_Bbio_pts_mois[i].Valeur += aRTData_Sortie_Groupe_B.O_Bbio_pts_mois[i].Valeur * ratio;
            }

            // Somme des Besoins annuels
            aRT_Data_Sortie_Zone_B.O_B_Ch_annuel += aRTData_Sortie_Groupe_B.O_B_Ch_annuel * ratio;
            aRT_Data_Sortie_Zone_B.O_B_Fr_annuel += aRTData_Sortie_Groupe_B.O_B_Fr_annuel * ratio;
            aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel += aRTData_Sortie_Groupe_B.O_B_Ecl_annuel * ratio;

            // Somme des points annuels
            aRT_Data_Sortie_Zone_B.O_Bbio_pts_annuel += aRTData_Sortie_Groupe_B.O_Bbio_pts_annuel * ratio;
            
            return;
        }
        #endregion
    }
}
