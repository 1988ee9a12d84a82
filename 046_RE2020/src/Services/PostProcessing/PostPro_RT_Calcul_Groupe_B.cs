/*
 * Collects one group's B results in two phases. Post_Traitement_Horaire runs for the current
 * simulated time step and adds that step's hourly needs into the month given by the scheduler. It
 * also counts hours by lighting state, daylight and natural illuminance. Post_Traitement_Final
 * then derives window shares and a daylight access category. It divides the monthly sums by 1000
 * times O_SREF and builds the annual totals and Bbio points from them, so it must follow all the
 * hourly calls.
 */
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PostProcessing
{
    internal class PostPro_RT_Calcul_Groupe_B : COMETH_Objet
    {
        #region Méthodes de classe

        public void Post_Traitement_Horaire(RT_Data_Sortie_Groupe_B aRT_Data_Sortie_Groupe_B, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            // IMOIS runs from 1 to 12, so subtracting 1 gives a zero-based index into the monthly
            // arrays.
            int Ind_mois = (int)Cadenceur.IMOIS.Valeur - 1;
            // T_Simul is the current step and indexes every hourly output array read below.
            int Ind_dt = Cadenceur.T_Simul.Valeur;
            int lJour_astro = Climat.Jour_astro;

            aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[Ind_mois].Valeur += aData_Sortie_Groupe.O_B_Ch_Horaire[Ind_dt];
            aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[Ind_mois].Valeur += aData_Sortie_Groupe.O_B_Fr_Horaire[Ind_dt];
            aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[Ind_mois].Valeur += aData_Sortie_Groupe.O_W_Ecl_Horaire[Ind_dt];


            // An O_Ind_Ecl of 1 counts night hours when Jour_astro is 0. In daytime it splits
            // hours on O_Einat at 300, and a value of exactly 300 counts as above. An O_Ind_Ecl of
            // 0 counts Nbh_Ecl_Non_Aut. Any other value, and a negative Jour_astro, count nothing.
            if (aData_Sortie_Groupe.O_Ind_Ecl[Ind_dt] == 1)
            {
                if (lJour_astro == 0)
                    aRT_Data_Sortie_Groupe_B.Nbh_Occ_Nuit += 1;
                else if (lJour_astro > 0)
                {
                    if (aData_Sortie_Groupe.O_Einat[Ind_dt] >= 300)
                        aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup += 1;
                    else
                        aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf += 1;
                }
            }
            else if (aData_Sortie_Groupe.O_Ind_Ecl[Ind_dt] == 0)
                aRT_Data_Sortie_Groupe_B.Nbh_Ecl_Non_Aut += 1;

            return;
        }

        public void Post_Traitement_Final(RT_Data_Sortie_Groupe_B aRT_Data_Sortie_Groupe_B, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
        {
            double S = aRT_Data_Sortie_Groupe_B.O_SREF;
            // Example: with S = 100, a monthly sum of 50000 becomes 50000 / 100000 = 0.5 in the
            // normalisation loop.
            double SIni = 1000 * S;

            aRT_Data_Sortie_Groupe_B.O_SREF = S;

            aRT_Data_Sortie_Groupe_B.A_baies = aData_Sortie_Groupe.O_Surf_baies_horiz + aData_Sortie_Groupe.O_Surf_baies_verti_est + aData_Sortie_Groupe.O_Surf_baies_verti_nord + aData_Sortie_Groupe.O_Surf_baies_verti_ouest + aData_Sortie_Groupe.O_Surf_baies_verti_sud;

            // With no window area, the Part_baies fields keep their previous values instead of
            // dividing by zero.
            if (aRT_Data_Sortie_Groupe_B.A_baies != 0.00)
            {
                aRT_Data_Sortie_Groupe_B.Part_baies_est = aData_Sortie_Groupe.O_Surf_baies_verti_est / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_ouest = aData_Sortie_Groupe.O_Surf_baies_verti_ouest / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_nord = aData_Sortie_Groupe.O_Surf_baies_verti_nord / aRT_Data_Sortie_Groupe_B.A_baies;
                aRT_Data_Sortie_Groupe_B.Part_baies_sud = aData_Sortie_Groupe.O_Surf_baies_verti_sud / aRT_Data_Sortie_Groupe_B.A_baies;                
                aRT_Data_Sortie_Groupe_B.Part_baies_horiz = aData_Sortie_Groupe.O_Surf_baies_horiz / aRT_Data_Sortie_Groupe_B.A_baies;
            }

            //Remplissage de l'info du taux d'éclairement naturel
            if (aData_Sortie_Groupe.Data_Sortie_Eclairage_Collection != null)
            {
                // Only exactly 0, values strictly between 0 and 1, and exactly 1 set a category.
                // Any other rate leaves all three flags unchanged.
                if (aData_Sortie_Groupe.O_Taux_eclnat == 0)
                {
                    aRT_Data_Sortie_Groupe_B.Grp_Sans_Acces = true;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Mixte = false;
                    aRT_Data_Sortie_Groupe_B.Grp_Acces_Total = false;
                }
                else if (aData_Sortie_Groupe.O_Taux_eclnat > 0 && aData_Sortie_Groupe.O_Taux_eclnat <1 )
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

            // The test guarantees a non-zero denominator. Example: 30 hours above and 10 below
            // give 100 * 30 / 40 = 75.
            if (aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup > 0)
                aRT_Data_Sortie_Groupe_B.Taux_Occ_Einat_Sup = 100 * aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup / (aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Sup + aRT_Data_Sortie_Groupe_B.Nbh_Occ_Einat_Inf);

            double Conv_euro_pts = 2;

            // The monthly fields are divided in place and the annual fields and points are added
            // to, so running this a second time would divide and accumulate again. Example: a
            // month with normalised needs of 0.5 for heating, 0.2 for cooling and 0.1 for lighting
            // gives 2*0.5 + 2*0.2 + 5*0.1 = 1.9 points.
            for (int Ind_mois = 0; Ind_mois < 12; Ind_mois++)
            {
                aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[Ind_mois].Valeur /= SIni;
                aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[Ind_mois].Valeur /= SIni;
                aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[Ind_mois].Valeur /= SIni;

                aRT_Data_Sortie_Groupe_B.O_B_Ch_annuel += aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[Ind_mois].Valeur;
                aRT_Data_Sortie_Groupe_B.O_B_Fr_annuel += aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[Ind_mois].Valeur;
                aRT_Data_Sortie_Groupe_B.O_B_Ecl_annuel += aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[Ind_mois].Valeur;

                double Point = Conv_euro_pts * aRT_Data_Sortie_Groupe_B.O_B_Ch_mois[Ind_mois].Valeur + Conv_euro_pts * aRT_Data_Sortie_Groupe_B.O_B_Fr_mois[Ind_mois].Valeur + 5 * aRT_Data_Sortie_Groupe_B.O_B_Ecl_mois[Ind_mois].Valeur;
                aRT_Data_Sortie_Groupe_B.O_Bbio_pts_mois[Ind_mois].Valeur += Point;
                aRT_Data_Sortie_Groupe_B.O_Bbio_pts_annuel += Point;
            }

            return;
        }
        #endregion
    }
}
