/*
 * Adds one zone's B results into the building's, weighting each value by the zone's share of the
 * building reference area (zone O_SREF divided by building O_SREF). Because the sums use +=,
 * calling this once per zone on the same building object builds an area-weighted total. The points
 * fields for heating, cooling and lighting are recomputed from the running building totals on
 * every call, so after the last zone they match the full sum. The Bbio points themselves are
 * summed from each zone's own points, not recomputed.
 */
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PostProcessing
{
    internal class PostPro_RT_Calcul_Batiment_B : COMETH_Objet
    {
        #region Méthodes de classe

        public void Post_Traitement_Final(RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B,
                                          COMETH_Data_Sortie_Batiment aData_Sortie_Batiment,
                                          RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B)
        {
            // Example: a 50 m² zone in a 200 m² building gives ratio 0.25, so a zone monthly
            // heating need of 8 adds 2 to the building month.
            double ratio = aRT_Data_Sortie_Zone_B.O_SREF / aRT_Data_Sortie_Batiment_B.O_SREF;

            // Each of the twelve months is handled the same way: accumulate the weighted needs,
            // then turn the new running totals into points at 2 for heating and cooling and 5 for
            // lighting.
            for (int i = 0; i < 12; i++)
            {
                // Somme des Bbio mensuels
                aRT_Data_Sortie_Batiment_B.O_B_Ch_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i].Valeur * ratio;
                aRT_Data_Sortie_Batiment_B.O_B_Fr_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i].Valeur * ratio;
                aRT_Data_Sortie_Batiment_B.O_B_Ecl_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i].Valeur * ratio;

                // Conversion des besoins mensuels en points Bbio
                aRT_Data_Sortie_Batiment_B.O_B_Ch_pts_mois[i].Valeur = 2.00 * aRT_Data_Sortie_Batiment_B.O_B_Ch_mois[i].Valeur;
                aRT_Data_Sortie_Batiment_B.O_B_Fr_pts_mois[i].Valeur = 2.00 * aRT_Data_Sortie_Batiment_B.O_B_Fr_mois[i].Valeur;
                aRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_mois[i].Valeur = 5.00 * aRT_Data_Sortie_Batiment_B.O_B_Ecl_mois[i].Valeur;

                // Somme des points Bbio mensuels
                aRT_Data_Sortie_Batiment_B.O_Bbio_pts_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_Bbio_pts_mois[i].Valeur * ratio;
            }

            // Somme des Besoins annuels
            aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel += aRT_Data_Sortie_Zone_B.O_B_Ch_annuel * ratio;
            // The annual totals use the same ratio as the months, so they stay consistent with the
            // twelve monthly sums.
            aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel += aRT_Data_Sortie_Zone_B.O_B_Fr_annuel * ratio;
            aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel += aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel * ratio;

            // Somme des points annuels
            aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel += aRT_Data_Sortie_Zone_B.O_Bbio_pts_annuel * ratio;


            // conversion des besoins annuels en points
            aRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel = 2.00 * aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel;
            // The points are overwritten from the accumulated annual needs, using the same 2, 2
            // and 5 factors as the monthly ones.
            aRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel = 2.00 * aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel;
            aRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel = 5.00 * aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel;

            return;
        }
        #endregion
    }
}
