/*
 * Builds the simulation-side records for electric heat pump generators from their input
 * descriptions. One method fills the cooling matrices of an air-to-water heat pump. It sets the
 * temperature axes, then either copies certified matrices or seeds the pivot cell [1,3] from
 * declared or default values. It then fills every remaining zero cell by fixed ratios and converts
 * absorbed power to W. Two other methods build composite generators (heating/cooling and
 * heating/hot water) by first building each sub-generator through
 * Create_Generateur_Thermodynamique, then copying identity fields and deriving a two-point
 * downstream temperature axis from the finished sub-generators.
 */
using System;
using System.Linq;
using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Fills the COMETH performance and absorbed-power matrices and Pn_Gen in place and always
        /// returns kPmin_75 (2.5). Rows are indexed by downstream temperature and columns by
        /// upstream temperature. Cell [1,3] is the pivot that every derived value scales from, so
        /// it must be non-zero before the fill steps run.
        /// </summary>
        private double Create_Matrices_Pac_air_exterieur_eau_Fr(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement lCOMETH_Data_Generateur_Thermodynamique)
        {
            // Caps the pivot performance in the non-certified branch; it is also the value
            // returned to the caller.
            double kPmin_75 = 2.5;
            double tri_aval_pbrut_2 = 1.15;
            double temp_moy_puis_pbrut_2 = 1.075;
            double temp_max_puis_pbrut_2 = 1.225;
            double tri_aval_cop_rafraichi_2 = 0.9;
            double temp_amont_minus_25_tri_aval_5 = 1.2;
            double temp_amont_minus_25_tri_aval_35 = 1.4;
            double temp_amont_minus_25_tri_aval_45 = 1.6;
            double temp_amont_35_tri_aval_5 = 0.8;
            double temp_amont_35_tri_aval_20 = 1.1;
            double temp_amont_35_tri_aval_35 = 1.2;
            double temp_amont_35_tri_aval_45 = 1.3;
            double defaut_puissance_nulle = 0.9;
            double temp_moy_puis_pbrut_1 = 1.11;
            double temp_amont_pbrut_puis_moyen = 1.055;
            double temp_max_puis_brut = 1.165;
            double temp_amont_35_tri_aval_5_pbrut = 0.945;
            // These axes are set before InitializeMatriceCOMETHData and are read again by the
            // certified-branch checks, so they must stay in place ahead of those calls.
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[] { 4,9.5, 15, 20.5, 26 };

            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, lCOMETH_Data_Generateur_Thermodynamique);
            //initialisation des valeurs de matrices paramétriques si non nulles
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                // Pabs_Nom is stored in W (input × 1000), while the matrix itself stays in kW
                // until the conversion loop at the end.
                if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0) lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3]*1000;
                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                // A zero pivot would make every derived performance cell zero, so it is rejected
                // here rather than filled.
                if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                // The enum values are cast to int to select which upstream and downstream
                // temperatures the input matrices must contain.
                int Theta_Aval = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr;
                int Theta_Amont = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr;

                var lemperatureAval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Eau_Fr(Theta_Aval);
                var lemperatureAmont = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Eau_Fr(Theta_Amont);

                


                // Per the error messages, each check fails when cells outside the required
                // temperatures are non-zero; the three matrices are checked in the order
                // Performance, Pabs, COR, and the first failure throws.
                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lemperatureAval, lemperatureAmont) == false)
                {
                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                }
                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lemperatureAval, lemperatureAmont) == false)
                {
                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                }
                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lemperatureAval, lemperatureAmont) == false)
                {
                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                }
                
                // The copy runs over the COMETH matrix dimensions, so the input Pabs and
                // Performance arrays must be at least that large on both axes.
                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                    }
                }

                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(1); j++)
                    {
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
                    }
                }
                // This runs after the copy, so it acts on the copied values before the
                // zero-filling steps below see them.
                AppliqueCorrectionSiNonCertifie(lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances, aRT_Generateur_Thermodynamique);
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)

            //lever une exception si Pabsmax (Pabs[1,3]) == 0
            {
                // Only the pivot cell is seeded here; the rest of the matrix is left for the ratio
                // fills. Example: Val_Pabs = 3 gives Pabs_Nom = 3000 and matrix [1,3] = 3.
                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0.0) { lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs; }
                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                // Example for a declared value: Val_Cop = 4 gives min(3.2, 2.5) = 2.5, while
                // Val_Cop = 2 gives 1.6. So a declared pivot never exceeds 2.5.
                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    //lever une exception si CopmaxCH = 0
                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, kPmin_75);
                }
                else
                {
                    // With no declared value, the pivot is 0.8 × 2.5 = 2.0.
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = 0.8 * kPmin_75;
                }

              
            }

            //Calcul Pn_Gen;
            lCOMETH_Data_Generateur_Thermodynamique.Pn_Gen = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * 1000;

            // Fills column 3 of rows 0, 2, 3 and 4 from the pivot, and only where a cell is still
            // zero, so certified values are kept. With a pivot of 2.5 this gives 2.25, 2.6875,
            // 2.875 and 3.0625. Rows 0–4 are addressed directly, so the matrix needs at least five
            // rows.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * tri_aval_cop_rafraichi_2;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * temp_moy_puis_pbrut_2;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * tri_aval_pbrut_2;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * temp_max_puis_pbrut_2;


            // This must run after column 3 is complete for every row, because each row's other
            // columns scale from its own column 3.
            for (int temp_aval = 0; temp_aval < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; temp_aval++)
            {
                // Worked for a column-3 value of 2.5: column 1 = 3.5, column 2 = 3.0, column 4 =
                // 2.0, column 0 = 4.0.
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 1] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 3] * temp_amont_minus_25_tri_aval_35;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 2] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 3] * temp_amont_minus_25_tri_aval_5; 
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 4] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 3] * temp_amont_35_tri_aval_5;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 0] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[temp_aval, 3] * temp_amont_minus_25_tri_aval_45;
            }


            // Same zero-only pattern for absorbed power, scaling from the kW pivot. With pivot 3:
            // row 0 = 2.835, row 2 = 3.165, row 3 = 3.33, row 4 = 3.495.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * temp_amont_35_tri_aval_5_pbrut;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * temp_amont_pbrut_puis_moyen;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * temp_moy_puis_pbrut_1;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * temp_max_puis_brut;


            // Like the performance fill, this depends on column 3 being finished first. The ratios
            // are 1.2 for column 1, 1.1 for column 2, 0.9 for column 4 and 1.3 for column 0; with
            // column 3 = 3 that gives 3.6, 3.3, 2.7 and 3.9.
            for (int temp_aval = 0; temp_aval < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; temp_aval++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 1] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 3] * temp_amont_35_tri_aval_35;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 2] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 3] * temp_amont_35_tri_aval_20;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 4] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 3] * defaut_puissance_nulle;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 0] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[temp_aval, 3] * temp_amont_35_tri_aval_45;
            }

            // This runs last, so every kW value (input or derived) is scaled exactly once. It
            // covers Nb_Temp_Aval × Nb_Temp_Amont cells, and the performance matrix is left
            // unscaled.
            for(int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                for(int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont; j++)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000; //convertir la puissance en W
                }

            }

            return kPmin_75;
        }

        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Hybride_Sans_Stockage(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage aRT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)
        {

            return null;
        }

        /// <summary>
        /// Builds both sub-generators first, because the composite's downstream fluid and
        /// temperature axis are read from them. Category/system consistency is checked only
        /// afterwards, so errors raised while building a sub-generator surface first.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Reversible(RT_Data_Generateur_Thermodynamique_Elec_Autre aT_Data_Generateur_Thermodynamique_Reversible)
        {
            var lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible = new COMETH_Data_Generateur_Thermodynamique_Elec_Reversible();

            // The casts require Create_Generateur_Thermodynamique to return the heating and
            // cooling record types for these inputs; any other runtime type raises
            // InvalidCastException.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage) Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);

            // The input category enum is converted directly to E_Generateur, so the two enums'
            // numeric values must line up.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Id_type = (E_Generateur)aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;
            // The composite uses the heating sub-generator's downstream fluid.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Id_Fl_Aval = lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;

            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Id_En_Gen = E_Id_En_Gen.Electricite;
            // Pn_Gen is left at 0 on the composite, and Ret_Gnr is fixed at 0.6 whatever the input
            // holds.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Pn_Gen = 0;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Ret_Gnr = 0.6;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            // Two-point axis made of the cooling generator's first downstream temperature and the
            // heating generator's last one (index Nb_Temp_Aval - 1), which matches Nb_Temp_Aval =
            // 2 on the next line.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Val_Temp_Aval = new double[] { lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Chauffage.Val_Temp_Aval[lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Nb_Temp_Aval = 2;
            // Rdim is pushed down to both sub-generators, replacing whatever they received when
            // they were built.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            //On identifie les valeurs erronées existantes et on traite le cas si le système thermodynamique ne concorde pas avec la catégorie du générateur.
            if (aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Sour_Boucle_Eau)
            {
                // A water-loop category requires the water-loop/air system, and every other
                // category forbids that system. The error message embeds the enum's integer value
                // so it matches the input code.
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo != E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
                {
                    throw new InputDataException("Dans le cas d'un générateur thermodynamique sur boucle d'eau, le type de système thermodynamique doit être " + ((int)E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air).ToString() + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);

                }
            }
            else
            {
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
                {
                    throw new InputDataException("Le générateur n'est pas sur boucle d'eau, le type de système thermodynamique ne peut donc pas être " + ((int)E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air).ToString() + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
                }
            }


            // The record is returned as its base type COMETH_Data_Generateur.
            return lCOMETH_Data_Generateur_Thermodynamique_Elec_Reversible;
                
            
        }

        /// <summary>
        /// Same assembly pattern as the reversible builder, but it pairs heating with domestic hot
        /// water. It also copies the upstream fluid, upstream source and parent production/storage
        /// id, and it runs no category/system consistency check.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Elec_DoubleService(RT_Data_Generateur_Thermodynamique_Elec_DoubleService aT_Data_Generateur_Thermodynamique_Elec_DoubleService)
        {
            var lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService = new COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService();

            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Parent_Production_Stockage = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Parent_Production_Stockage;
            // Both sub-generators must exist before the fields below read their downstream fluid
            // and temperature arrays; each cast expects the matching record type back from
            // Create_Generateur_Thermodynamique.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage);
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs = (COMETH_Data_Generateur_Thermodynamique_Elec_ECS)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs);

            // The type is fixed to PAC_Compression_Electrique rather than taken from the input
            // category.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_type = E_Generateur.PAC_Compression_Electrique;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fl_Aval = lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Index = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Index;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Name = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Name;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fl_Amont = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fl_Amont;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Source_Amont = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Source_Amont;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ch;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ecs = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ecs;


            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_En_Gen = E_Id_En_Gen.Electricite;
            // As in the reversible case, Pn_Gen is 0 and Ret_Gnr is fixed at 0.6 on the composite.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Pn_Gen = 0;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Ret_Gnr = 0.6;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            // Two-point axis made of the hot-water generator's first downstream temperature and
            // the heating generator's last one, consistent with Nb_Temp_Aval = 2 below.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Val_Temp_Aval = new double[] { lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs.Val_Temp_Aval[0], lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Val_Temp_Aval[lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Nb_Temp_Aval = 2;
            // Rdim is copied down to both sub-generators after they are built, so it overrides
            // what construction gave them.
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs.Rdim = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim;

            return lCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService;

        }

    }
}
