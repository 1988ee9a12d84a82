/*
 * Builds a group's needs indicators in two phases. An hourly step adds raw heating, cooling and
 * lighting needs to the current month and counts lighting hours by daylight situation. A final
 * step turns those sums into values per unit of area, sets window-orientation shares and
 * daylight-access flags, and derives yearly totals and weighted points. The hourly step reads the
 * current month and hour from the shared scheduler and the daylight state from the shared climate
 * object, so it runs once per simulated hour before the final step. The final step divides the
 * accumulated sums, so running it twice would divide them again.
 */
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Constantes;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Moteur.Eex;
using COMETH.Moteur.Eex.Meteo;
using COMETH.Moteur.Cadenceur;
using COMETH;
namespace RT2012.Postpro_RT2012
{
    static class PostPro_RT_Calcul_Groupe_B
    {
        public static void Post_Traitement_Horaire(RT_Data_Sortie_Groupe_B aRT_Data_Sortie_Groupe_B, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // IMOIS is one-based, so subtracting 1 maps January to slot 0 of the twelve monthly
            // arrays, while T_Simul indexes the hourly arrays directly.
            int i_Mois = (int)COMETH_Cadenceur.get_Cadenceur().IMOIS.Valeur - 1;
            int i_Indice_Heure = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;

            int _Jour_Astro = COMETH_Climat.get_Climat().Jour_astro;
            aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i_Mois].Valeur += aData_Sortie_Groupe.O_B_Ch_Horaire[i_Indice_Heure];
            aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i_Mois].Valeur += aData_Sortie_Groupe.O_B_Fr_Horaire[i_Indice_Heure];
            aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i_Mois].Valeur += aData_Sortie_Groupe.O_B_Ecl_Horaire[i_Indice_Heure];

            // Hours with O_Ind_Ecl equal to 1 are sorted by daylight: a Jour_astro of 0 counts as
            // night, and a positive value compares natural illuminance with the autonomy
            // threshold; a negative Jour_astro, or an indicator other than 0 or 1, is counted
            // nowhere.
            if (aData_Sortie_Groupe.O_Ind_Ecl[i_Indice_Heure] == 1)
            {
                if (_Jour_Astro == 0)
                    aRT_Data_Sortie_Groupe_B.Nbh_Occ_Nuit++;

                else if (_Jour_Astro > 0)
                    if (aData_Sortie_Groupe.O_Einat[i_Indice_Heure] >= RT_Constantes.m_Seuil_auto_lumi)
                        aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup++;
                    else
                    aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf++;
            }
            else if (aData_Sortie_Groupe.O_Ind_Ecl[i_Indice_Heure] == 0)
                aRT_Data_Sortie_Groupe_B.Nbh_Ecl_Non_Aut++;
                  
        }// fin de fonction Post_Traitement_Horaire

        public static void Post_Traitement_Final(RT_Data_Sortie_Groupe_B aRT_Data_Sortie_Groupe_B, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            double _S_Total_RT = aRT_Data_Sortie_Groupe_B.O_Shon_RT;
            // Dividing by 1000 times the area turns each month's summed hourly need into
            // thousandths per unit of area: 50,000 summed over a month in a 100 m² group gives
            // 0.5.
            double _Conv_W2kW = 1000 * _S_Total_RT;

            aRT_Data_Sortie_Groupe_B.O_Shon_RT = _S_Total_RT;

            aRT_Data_Sortie_Groupe_B.A_baies = aData_Sortie_Groupe.O_Surf_baies_horiz + aData_Sortie_Groupe.O_Surf_baies_verti_est +
                    aData_Sortie_Groupe.O_Surf_baies_verti_nord + aData_Sortie_Groupe.O_Surf_baies_verti_ouest + aData_Sortie_Groupe.O_Surf_baies_verti_sud;

            // With no window area the shares keep their previous values, avoiding a division by
            // zero.
            if (aRT_Data_Sortie_Groupe_B.A_baies != 0)
            {
                aRT_Data_Sortie_Groupe_B.Part_baies_est =
                    aData_Sortie_Groupe.O_Surf_baies_verti_est / aRT_Data_Sortie_Groupe_B.A_baies;

                aRT_Data_Sortie_Groupe_B.Part_baies_ouest =
                    aData_Sortie_Groupe.O_Surf_baies_verti_ouest / aRT_Data_Sortie_Groupe_B.A_baies;

                aRT_Data_Sortie_Groupe_B.Part_baies_nord =
                    aData_Sortie_Groupe.O_Surf_baies_verti_nord / aRT_Data_Sortie_Groupe_B.A_baies;

                aRT_Data_Sortie_Groupe_B.Part_baies_sud =
                    aData_Sortie_Groupe.O_Surf_baies_verti_sud / aRT_Data_Sortie_Groupe_B.A_baies;

                aRT_Data_Sortie_Groupe_B.Part_baies_horiz =
                    aData_Sortie_Groupe.O_Surf_baies_horiz / aRT_Data_Sortie_Groupe_B.A_baies;
            }

            if (aData_Sortie_Groupe.Data_Sortie_Eclairage_Collection != null)
            {
                // Flags are set only when lighting data exists; a daylight rate of exactly 0,
                // strictly between 0 and 1, or exactly 1 picks one flag, and any other value
                // leaves all three unchanged.
                if (aData_Sortie_Groupe.O_Taux_eclnat == 0)
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = true;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = false;
                }
                else if (aData_Sortie_Groupe.O_Taux_eclnat > 0 && aData_Sortie_Groupe.O_Taux_eclnat < 1)
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = true;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = false;
                }
                if (aData_Sortie_Groupe.O_Taux_eclnat == 1)
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = true;
                }
            }

            // Guarding on the above-threshold count keeps the denominator non-zero; 30 hours above
            // and 70 below give 30 percent.
            if (aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup > 0)
            {
                aRT_Data_Sortie_Groupe_B.Taux_Occ_Einat_Sup =
                    100 * aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup / 
                    (aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup + aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf);
            }



            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur /= _Conv_W2kW;
                aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur /= _Conv_W2kW;
                aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur /= _Conv_W2kW;

                aRT_Data_Sortie_Groupe_B.O_B_Ch_annuel += aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_B.O_B_Fr_annuel += aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_B.O_B_Ecl_annuel += aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur;
                // Monthly points weight heating by Alpha1, cooling by Alpha2 and lighting by Beta
                // and are added to both the month and the year; the yearly needs above sum the
                // already divided monthly values.
                double _Bbio_pts_mois = RT_Constantes.m_Alpha1 * aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[i].Valeur +
                    RT_Constantes.m_Alpha2 * aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[i].Valeur +
                    RT_Constantes.m_Beta * aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[i].Valeur;


                aRT_Data_Sortie_Groupe_B.O_Bbio_pts_mois[i].Valeur += _Bbio_pts_mois;
                aRT_Data_Sortie_Groupe_B.O_Bbio_pts_annuel += _Bbio_pts_mois; 
                
            }

        }// fin de fonction Post_Traitement_Final

    }// fin de classe Postpro_RT_Calcul_Groupe_B
}// fin de namespace
