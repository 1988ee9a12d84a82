/*
 * Builds a group's RT output in two stages. The hourly method adds each time step's raw heating,
 * cooling and lighting values into the month slot given by Cadenceur. It also counts hours by
 * lighting indicator, by Climat's day flag and by daylight level against 300. The final method
 * then divides the monthly sums in place by the SHON and adds them into the annual fields, so it
 * runs once, after all hourly calls. The same final stage also derives window orientation shares,
 * a daylight access class, the percentage of daytime occupied hours at or above the threshold, and
 * Bbio points.
 */
using System;



using COMETH.Moteur;
using COMETH.Data.Sortie.Bat;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using RT2012.Sortie.RT_Data_Sortie_B;
using COMETH;

namespace RT2012.PostPro_RT
{
    class PostPro_RT_Calcul_Groupe_B : COMETH_Objet
    {
        public void Post_Traitement_Horaire(RT_Data_Sortie_Groupe_B aRT_Data_Sortie_Groupe_B, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // The month counter is turned into a zero-based array index; for example, month 12
            // fills slot 11 of the twelve monthly entries.
            int liMois = (int)(Cadenceur.IMOIS.Valeur) - 1;
            int liTemps = Cadenceur.T_Simul.Valeur;

            int liJour_Jour = Climat.Jour_astro;

            aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[liMois].Valeur += aData_Sortie_Groupe.O_B_Ch_Horaire[liTemps];
            aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[liMois].Valeur += aData_Sortie_Groupe.O_B_Fr_Horaire[liTemps];            
            // Lighting is accumulated from O_W_Ecl_Horaire into the lighting need sum and is later
            // normalised like the other two uses.
            aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[liMois].Valeur += aData_Sortie_Groupe.O_W_Ecl_Horaire[liTemps];

            // Only an indicator of exactly 1.0 or exactly 0.0 is counted; any other value adds to
            // no counter.
            if (aData_Sortie_Groupe.O_Ind_Ecl[liTemps] == 1.0)
            {
                // Jour_astro of 0 counts a night hour, and a positive value counts a day hour
                // split by daylight level. A negative value counts nowhere.
                if (liJour_Jour == 0)               // Nuit
                    aRT_Data_Sortie_Groupe_B.Nbh_Occ_Nuit += 1.0;
                else if (liJour_Jour > 0)           // Jour
                {
                    if (aData_Sortie_Groupe.O_Einat[liTemps] >= 300)
                        aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup += 1.0;
                    else
                        aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf += 1.0;
                }
            }
            else if (aData_Sortie_Groupe.O_Ind_Ecl[liTemps] == 0.0)
                aRT_Data_Sortie_Groupe_B.Nbh_Ecl_Non_Aut += 1.0; 
        }

        public void Post_Traitement_Final(RT_Data_Sortie_Groupe_B aRT_Data_Sortie_Groupe_B, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            Double lSHON = aRT_Data_Sortie_Groupe_B.O_Shon_RT;  // Attention porter la SHON en m²
            // The sums are divided by 1000 times the SHON; for example, 500000 over a 100 m² SHON
            // gives 5.
            Double lSHON_W = 1000.0 * lSHON; // pour calcul en Wh/m²

            aRT_Data_Sortie_Groupe_B.O_Shon_RT = lSHON; // Attention porter la SHON en m², mais SHON exprimée en SI en sortie moteur

            aRT_Data_Sortie_Groupe_B.A_baies =  aData_Sortie_Groupe.O_Surf_baies_horiz
                                              + aData_Sortie_Groupe.O_Surf_baies_verti_est
                                              + aData_Sortie_Groupe.O_Surf_baies_verti_nord
                                              + aData_Sortie_Groupe.O_Surf_baies_verti_ouest
                                              + aData_Sortie_Groupe.O_Surf_baies_verti_sud;

            // With no windows at all, the division is skipped and the Part_baies fields keep their
            // earlier values. Otherwise, for example, 10 m² facing south out of 40 m² gives a
            // south share of 0.25.
            if (aRT_Data_Sortie_Groupe_B.A_baies != 0)
            {
                aRT_Data_Sortie_Groupe_B.Part_baies_est = aData_Sortie_Groupe.O_Surf_baies_verti_est / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_ouest = aData_Sortie_Groupe.O_Surf_baies_verti_ouest / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_nord = aData_Sortie_Groupe.O_Surf_baies_verti_nord / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_sud = aData_Sortie_Groupe.O_Surf_baies_verti_sud / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_horiz = aData_Sortie_Groupe.O_Surf_baies_horiz / aRT_Data_Sortie_Groupe_B.A_baies;
            }

            // Parametres associés à l'éclairage naturel
            if (aData_Sortie_Groupe.Data_Sortie_Eclairage_Collection != null)
            {
                // Exactly 0 gives no access, a value strictly between 0 and 1 gives mixed access,
                // and exactly 1 gives total access. A value outside these cases leaves all three
                // flags as they were, and nothing is set when there is no lighting collection.
                if (aData_Sortie_Groupe.O_Taux_eclnat == 0.0)
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = true;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = false;
                }
                else if ((aData_Sortie_Groupe.O_Taux_eclnat > 0.0) && (aData_Sortie_Groupe.O_Taux_eclnat < 1.0))
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = true;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = false;
                }
                    
                if (aData_Sortie_Groupe.O_Taux_eclnat == 1.0)
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = true;
                }
            }

            // Occupation groupe au delà/en deça du seuil, applicable uniquement le jour
            if (aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup > 0)
                aRT_Data_Sortie_Groupe_B.Taux_Occ_Einat_Sup = 100 * aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup
                    / (aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup + aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf);

            // Each month is normalised before it is added to the annual total, so the annual needs
            // and annual Bbio are sums of per-area monthly values.
            for (int i = 0; i < 12; i++)
            {
                // Bilans besoins 
                aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur /= lSHON_W;
                aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur /= lSHON_W;
                aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur /= lSHON_W;
                // Moving this addition above the division would add raw, unnormalised sums to the
                // annual fields.
                aRT_Data_Sortie_Groupe_B.O_B_Ch_annuel += aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_B.O_B_Fr_annuel += aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_B.O_B_Ecl_annuel += aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur;

                // Calcul Bbio
                Double lBbio = 2.0 * aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur
                             + 2.0 * aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur
                             + 5.0 * aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur;

                // BBio mensuel à partir des besoins mensuels
                aRT_Data_Sortie_Groupe_B.O_Bbio_pts_mois[i].Valeur += lBbio;

                // BBio annuel à partir des besoins annuels
                aRT_Data_Sortie_Groupe_B.O_Bbio_pts_annuel += lBbio;
            }
        }
    }
}
