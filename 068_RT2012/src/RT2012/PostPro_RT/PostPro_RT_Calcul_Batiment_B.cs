/*
 * Adds one zone's monthly and annual heating, cooling and lighting needs and Bbio points into the
 * building totals. Each value is weighted by the zone's share of the building SHON. Needs and Bbio
 * points are added with +=, so the sums carry over between calls on the same building object. The
 * per-use points (factors 2, 2 and 5) are instead reassigned from those running totals on every
 * call.
 */
using System;



using COMETH.Moteur;
using COMETH.Data.Sortie.Bat;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH;

namespace RT2012.PostPro_RT
{
    class PostPro_RT_Calcul_Batiment_B : COMETH_Objet
    {
        public void Post_Traitement_Final(RT_Data_Sortie_Batiment_B aRT_Data_Sortie_Batiment_B, COMETH_Data_Sortie_Batiment aData_Sortie_Batiment, RT_Data_Sortie_Zone_B aRT_Data_Sortie_Zone_B)
        {
            // pondération des Bilans bbio en fonction de la SHON
            Double lrapport = aRT_Data_Sortie_Zone_B.O_Shon_RT / aRT_Data_Sortie_Batiment_B.O_Shon_RT;
            // The weight is zone SHON over building SHON; for example, a 300 m² zone in a 1200 m²
            // building adds a quarter of its values.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Batiment_B.O_B_Ch_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Ch_mois[i].Valeur * lrapport;
                aRT_Data_Sortie_Batiment_B.O_B_Fr_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Fr_mois[i].Valeur * lrapport;
                aRT_Data_Sortie_Batiment_B.O_B_Ecl_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_B_Ecl_mois[i].Valeur * lrapport;
                // Points are taken from the building's running totals, not from the zone's values,
                // so they always match the sums reached so far.
                aRT_Data_Sortie_Batiment_B.O_B_Ch_pts_mois[i].Valeur = 2.0 * aRT_Data_Sortie_Batiment_B.O_B_Ch_mois[i].Valeur;
                aRT_Data_Sortie_Batiment_B.O_B_Fr_pts_mois[i].Valeur = 2.0 * aRT_Data_Sortie_Batiment_B.O_B_Fr_mois[i].Valeur;
                aRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_mois[i].Valeur = 5.0 * aRT_Data_Sortie_Batiment_B.O_B_Ecl_mois[i].Valeur;
                // Monthly Bbio points are summed from the zone's own points rather than recomputed
                // from the needs.
                aRT_Data_Sortie_Batiment_B.O_Bbio_pts_mois[i].Valeur += aRT_Data_Sortie_Zone_B.O_Bbio_pts_mois[i].Valeur * lrapport;
            }
            aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel += aRT_Data_Sortie_Zone_B.O_B_Ch_annuel * lrapport;
            aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel += aRT_Data_Sortie_Zone_B.O_B_Fr_annuel * lrapport;
            aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel += aRT_Data_Sortie_Zone_B.O_B_Ecl_annuel * lrapport;
            aRT_Data_Sortie_Batiment_B.O_Bbio_pts_annuel += aRT_Data_Sortie_Zone_B.O_Bbio_pts_annuel * lrapport;

            // Annual points use the same factors as the monthly ones (2 for heating, 2 for
            // cooling, 5 for lighting), applied to the accumulated annual needs.
            aRT_Data_Sortie_Batiment_B.O_B_Ch_pts_annuel = 2.0 * aRT_Data_Sortie_Batiment_B.O_B_Ch_annuel;
            aRT_Data_Sortie_Batiment_B.O_B_Fr_pts_annuel = 2.0 * aRT_Data_Sortie_Batiment_B.O_B_Fr_annuel;
            aRT_Data_Sortie_Batiment_B.O_B_Ecl_pts_annuel = 5.0 * aRT_Data_Sortie_Batiment_B.O_B_Ecl_annuel;
        }
    }
}
