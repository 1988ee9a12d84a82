/*
 * Converts the RT input of electric thermodynamic generators into COMETH engine data.
 * Create_Matrices_Pac_air_exterieur_eau_Fr sets fixed temperature axes and calls
 * InitializeMatriceCOMETHData to size zeroed 5x5 matrices and check certified input shapes. It
 * then seeds those matrices either from certified matrices, corrected through
 * AppliqueCorrectionSiNonCertifie, or from one pivot cell at [1,3]. Empty cells are then derived
 * from the pivot with fixed ratios, and absorbed power is multiplied by 1000 last.
 * Create_Generateur_Thermodynamique_Reversible assembles a heating and a cooling sub-generator and
 * derives its shared fields from them.
 */
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    internal static partial class Prepro_Generateur
    {
        /// <summary>
        /// Fills lCOMETH_Data_Generateur_Thermodynamique in place and returns k_ref. Rows follow
        /// Val_Temp_Aval and columns Val_Temp_Amont, and every default cell is derived from the
        /// pivot [1,3]. Pn_Gen is the product of the two pivots times 1000, taken while absorbed
        /// power is still unscaled: pivots 3 and 2.0 give 6000. With a status that is neither
        /// certified nor uncertified, nothing is seeded, so every cell and Pn_Gen stay zero.
        /// </summary>
        private static double Create_Matrices_Pac_air_exterieur_eau_Fr(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement lCOMETH_Data_Generateur_Thermodynamique)
        {
            // Caps a declared pivot performance and, multiplied by 0.8, gives the fallback pivot
            // 2.0; it is also the return value.
            const double k_ref = 2.5;

            // Performance ratios: r7_12, r14_7, r14_12 and r7_7 fill rows 0, 2, 3 and 4 of column
            // 3 from the pivot; r7_29, r7_23, r7_18 and r7_35 then fill columns 0, 1, 2 and 4 of
            // each row from that row's column 3.
            double r14_12 = 1.15;
            double r14_7 = 1.075;
            double r7_7 = 1.225;
            double r7_12 = 0.9;
            double r7_18 = 1.2;
            double r7_23 = 1.4;
            double r7_29 = 1.6;
            double r7_35 = 0.8;

            // Absorbed-power ratios across columns: r35_18, r35_12, r35_7 and r35_23 fill columns
            // 0, 1, 2 and 4 of each row from that row's column 3.
            double r35_7 = 1.1;
            double r35_12 = 1.2;
            double r35_18 = 1.3;
            double r35_23 = 0.9;

            // These fill rows 0, 2, 3 and 4 of the absorbed-power column 3 from the pivot, in the
            // order p_abs_r7_12, p_abs_r14_7, p_abs_r14_12, p_abs_r7_7.
            double p_abs_r14_12 = 1.11;
            double p_abs_r14_7 = 1.055;
            double p_abs_r7_7 = 1.165;
            double p_abs_r7_12 = 0.945;

            // The axes must be set before InitializeMatriceCOMETHData, which sizes both matrices
            // from their lengths (5x5 here); the pivot [1,3] therefore sits at downstream 9.5 and
            // upstream 35.
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };

            // Must run before any [1,3] access: it allocates the zeroed matrices and, for
            // certified data, rejects input matrices that are not 5x5, so the pivot reads and copy
            // loops below stay in range.
            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, lCOMETH_Data_Generateur_Thermodynamique);

            // The RT matrices Performance, Pabs and COR are read only in this branch; the other
            // branch uses single declared values.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                // The pivot must be nonzero because every empty cell is scaled from it; Pabs_Nom
                // takes it times 1000, while the matrix copy stays unscaled until the final loop.
                if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                }
                else
                {
                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                }

                // Same reason as the absorbed-power pivot: a zero here would make every derived
                // performance cell and Pn_Gen zero.
                if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0)
                {
                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                }

                // The declared temperature enums select, through the extractor helpers, which
                // temperature points the input covers; checkValeursDefauts compares them with the
                // 5x5 axes, and a false result for any of the three matrices rejects the input.
                E_Temperatures_Aval_Air_Eau_Fr lE_Temperatures_Aval_Air_Eau_Fr = aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr;
                int lE_Temperatures_Amont_Air_Eau_Fr = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr;

                double[] ltemp_aval = Outils_Prepro_Generateur.extractTemps_Aval_Air_Eau_Fr((int)lE_Temperatures_Aval_Air_Eau_Fr);
                double[] ltemp_amont = Outils_Prepro_Generateur.extractTemps_Amont_Air_Eau_Fr(lE_Temperatures_Amont_Air_Eau_Fr);

                if (!Outils_Prepro_Generateur.checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, ltemp_aval, ltemp_amont))
                {
                    throw new RT_Data_Exception("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                }
                if (!Outils_Prepro_Generateur.checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, ltemp_aval, ltemp_amont))
                {
                    throw new RT_Data_Exception("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                }
                if (!Outils_Prepro_Generateur.checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, ltemp_aval, ltemp_amont))
                {
                    throw new RT_Data_Exception("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                }

                // Copies the raw certified values; the dimensions already match because
                // InitializeMatriceCOMETHData rejected any other shape. Zero cells are left for
                // the default fill below.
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

                // The correction runs on the copy before defaults are derived, so a pivot flagged
                // 2 lowers every derived performance cell and Pn_Gen as well.
                AppliqueCorrectionSiNonCertifie(lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances, aRT_Generateur_Thermodynamique);
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
            {
                //Matrice des puissances
                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                {
                    // Only the pivot cell is seeded; every other absorbed-power cell starts at
                    // zero and is derived from it below. The matrix keeps the unscaled value,
                    // Pabs_Nom the value times 1000.
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                    //Recopie de la valeur inscrite dans les Caractéristiques Spécifiques du Système
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                }
                else
                {
                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                }

                //Matrice des performances
                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    // A declared value is scaled by 0.8 and capped at k_ref: Val_Cop 2.5 gives
                    // min(2.0, 2.5) = 2.0, and Val_Cop 4 gives min(3.2, 2.5) = 2.5. Without a
                    // declared value the pivot is 0.8 * k_ref = 2.0.
                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                    {
                        throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                    }
                    else
                    {
                        //Recopie de la valeur inscrite dans les Caractéristiques Spécifiques du Systèmes
                        //TM-296783 Modif SEER en fonction de la valeur du SCOP Hhp. En cas de pompe à chaleur La formule 0.8 * SCOP Hhp est appliquée.
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, k_ref); //#970497 Prise en compte du cop dans le SEER Froid si présent
                    }
                }
                else
                {
                    //Recopie de la valeur forfaitaire
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = 0.8 * k_ref;
                }

            }

            //#286769 Modif calcul de Pn.
            //    Pn remplacé par Pabs ext / T moyen / les deux températures Froides

            lCOMETH_Data_Generateur_Thermodynamique.Pn_Gen = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * 1000;

            // Matrices de performance
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] == 0)
            {
                // Column 3 is filled first because the loop below derives each row's other columns
                // from its own column 3. With pivot 2.0, rows 0, 2, 3 and 4 become 1.8, 2.15, 2.3
                // and 2.45. Only zero cells are filled, so nonzero certified values are kept.
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * r7_12;
            }

            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] == 0)
            {
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * r14_7;
            }
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] == 0)
            {
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * r14_12;
            }
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] == 0)
            {
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * r7_7;
            }

            // In each row, zero cells in columns 1, 2, 4 and 0 are derived from that row's column
            // 3; row 0 holding 1.8 gives 2.52, 2.16, 1.44 and 2.88. Nb_Temp_Aval bounds the rows,
            // but the column indices are fixed, so the code assumes five upstream points.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 1] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * r7_23;
                }
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 2] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * r7_18;
                }
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 4] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * r7_35;
                }
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 0] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * r7_29;
                }
            }

            // Modif Matrices. Remplacé R35_7etc par des coeff BBR car sinon le calcul du rak_ch est faux. Voir la méthode moteur listing 12.20.
            // Matrice de puissance absorbée à pleine charge
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
            {
                // Same two-step fill for absorbed power: pivot 3 gives 2.835, 3.165, 3.33 and
                // 3.495 in rows 0, 2, 3 and 4 of column 3.
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * p_abs_r7_12;
            }

            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
            {
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * p_abs_r14_7;
            }
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
            {
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * p_abs_r14_12;
            }
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
            {
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * p_abs_r7_7;
            }

            // Per-row fill across columns from column 3: row 1 with pivot 3 gives 3.9, 3.6, 3.3
            // and 2.7 in columns 0, 1, 2 and 4.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * r35_12;
                }
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * r35_7;
                }
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * r35_23;
                }
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * r35_18;
                }
            }


            // On convertit les W
            for (int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; j++)
            {
                // Multiplying by 1000 comes last so that Pn_Gen and the fills above work on the
                // unscaled input. It covers every cell, the pivot included; here j walks the rows
                // and i the columns.
                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont; i++)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[j, i] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[j, i] * 1000;
                }
            }

            // Callers receive the constant reference value, not anything computed from the input.
            return k_ref;
        }

        /// <summary>
        /// Builds a reversible generator from the input's heating and cooling sub-generators, each
        /// made by Create_Generateur_Thermodynamique and cast to its expected COMETH type. A
        /// sub-generator of another type makes the cast throw InvalidCastException. Identity, group
        /// and priority fields come from the input, and the downstream fluid comes from the heating
        /// side.
        /// </summary>
        private static COMETH_Data_Generateur Create_Generateur_Thermodynamique_Reversible(RT_Data_Generateur_Thermodynamique_Elec_Autre aT_Data_Generateur_Thermodynamique_Reversible)
        {
            COMETH_Data_Generateur_Thermodynamique_Elec_Reversible lCOMETH_Data_Generateur_Thermodynamique = new COMETH_Data_Generateur_Thermodynamique_Elec_Reversible();

            lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);

            lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);

            lCOMETH_Data_Generateur_Thermodynamique.Id_type = (E_Generateur)aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;

            // Read from the heating sub-generator, so it depends on that sub-generator being built
            // above.
            lCOMETH_Data_Generateur_Thermodynamique.Id_Fl_Aval = lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            lCOMETH_Data_Generateur_Thermodynamique.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;

            lCOMETH_Data_Generateur_Thermodynamique.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            lCOMETH_Data_Generateur_Thermodynamique.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;

            //#844735
            lCOMETH_Data_Generateur_Thermodynamique.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            // Energy type, Pn_Gen and Ret_Gnr are fixed for every reversible generator and are not
            // taken from the input or the sub-generators.
            lCOMETH_Data_Generateur_Thermodynamique.Id_En_Gen = RT_Types_Energies.Electricite;
            lCOMETH_Data_Generateur_Thermodynamique.Pn_Gen = 0;
            lCOMETH_Data_Generateur_Thermodynamique.Ret_Gnr = 0.6;

            //#895236
            lCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Reversible;

            //#866396 Ajout des valeurs attendues au niveau de la partie saisie des données.
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[2] { lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Val_Temp_Aval[lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            // The two-point axis holds the cooling side's first downstream temperature and the
            // heating side's last, so this count must stay 2; both sub-generators need non-empty
            // axes or the index reads above throw.
            lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = 2;

            // #849996 : Affectation des parametres manquants
            lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            // Rdim is copied to both sub-generators after they are built, overwriting whatever
            // value Create_Generateur_Thermodynamique gave them.
            lCOMETH_Data_Generateur_Thermodynamique.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            return lCOMETH_Data_Generateur_Thermodynamique;
        }

        /// <summary>
        /// Sizes the engine matrices from the axis arrays already set on the target and, for
        /// certified data only, checks that the RT Performance, Pabs and COR matrices have that
        /// shape. Allocation replaces any earlier matrices with zero-filled ones, and a null axis
        /// array makes Length throw.
        /// </summary>
        private static void InitializeMatriceCOMETHData(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            int nbTempAmont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int nbTempAval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = nbTempAmont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = nbTempAval;


            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[nbTempAval, nbTempAmont];

            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTempAval, nbTempAmont];


            // Non-certified data is not checked because only its declared pivot values are used.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                // Rows must match the downstream count and columns the upstream count, the layout
                // the copy loops and the fills rely on.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != nbTempAval)
                {
                    throw new RT_Data_Exception(("La matrice des performances doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21"), aRT_Generateur_Thermodynamique, "Performance");
                }

                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != nbTempAmont)
                {
                    throw new RT_Data_Exception(("La matrice des performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21"), aRT_Generateur_Thermodynamique, "Performance");
                }


                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != nbTempAval)
                {
                    throw new RT_Data_Exception("La matrice des puissances absorbées doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                }

                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != nbTempAmont)
                {
                    throw new RT_Data_Exception("La matrice des puissances absorbées performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                }

                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != nbTempAval)
                {
                    throw new RT_Data_Exception("La matrice des indiateurs de certification doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                }

                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != nbTempAmont)
                {
                    throw new RT_Data_Exception("La matrice des indiateurs de certification doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                }
            }
        }

        /// <summary>
        /// Applies the certification flags cell by cell: flag 2 lowers the value by 10 %, flag 1
        /// keeps it, and any other flag is accepted only on a zero cell, otherwise it throws.
        /// Example: 3.0 flagged 2 becomes 2.7, and 0 flagged 0 passes unchanged. aCop must be at
        /// least as large as COR, which InitializeMatriceCOMETHData ensures for the caller.
        /// </summary>
        private static void AppliqueCorrectionSiNonCertifie(double[,] aCop, RT_Data_Generateur_Thermodynamique_Elec_NonReversible aGenerateurThermo)
        {
            for (int i = 0; i < aGenerateurThermo.COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.COR.GetLength(1); j++)
                {
                    // A zero cell flagged 2 stays zero and is later derived like any other empty
                    // cell.
                    if (aGenerateurThermo.COR[i, j] == 2)
                    {
                        aCop[i, j] = aCop[i, j] * 0.9;
                    }
                    else if (aGenerateurThermo.COR[i, j] != 1 && aCop[i, j] != 0)
                    {
                        throw new RT_Data_Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }

    }
}
