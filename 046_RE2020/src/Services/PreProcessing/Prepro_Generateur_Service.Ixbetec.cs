/*
 * Turns the input description of a dual-service electric heat pump into the engine's generator
 * object. That object carries a heating sub-generator, an ECS sub-generator and shared parent
 * fields. The system type picks one of two paths: the Ixbetec variant builds both sub-generators
 * in place, while Pac_air_extrait_eau hands the heating side to Create_Generateur_Thermodynamique
 * and builds only the ECS side in place. In each in-place build,
 * Copy_Generateur_Thermodynamique_Algo_RT and InitializeMatriceCOMETHData prepare the target,
 * Outils_Prepro_Generateur checks certified grids, and fixed ratio tables rebuild zero cells from
 * one pivot cell. The shared tail reads both sub-generators, so each path has to set them first.
 */
using System;

using RE2020.Core;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Builds one dual-service engine generator that holds a heating sub-generator and an ECS
        /// sub-generator. Only the Ixbetec and Pac_air_extrait_eau system types are handled, and any
        /// other value throws. Each matrix goes through the same sequence: validated matrices or a
        /// single pivot value, then Pn_Gen from the pivot, then ratio filling of the zero cells,
        /// then a kW to W conversion.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec(RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec aT_Data_Generateur_Thermodynamique)
        {
            // Plain alias of the argument; the final block reads the same input object through
            // both names, so either can be used when editing.
            RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec RT_Instance = aT_Data_Generateur_Thermodynamique;
            // Output object. The branches below fill Generateur_Thermo_Chauffage and
            // Generateur_Thermo_Ecs, and the common block at the end dereferences both of them, so
            // every branch that does not throw must set both before reaching it.
            COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService COMETH_Instance =
                new COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService();


            // Gérer ici la PAC Ixbetec qui ressemble à la PAC Atlantic au niveau caractéristiques
            // ** Hypothèses prises => Régime chauffage = Régime ECS
            if (RT_Instance.Sys_Thermo_ds == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_ixbetec_air_extrait_air_exterieur_eau)
            {
                //-- Fonctionnement en chauffage

                RT_Data_Generateur_Thermodynamique_Elec_NonReversible RT_Pac_Chauffage = RT_Instance.Generateur_Thermodynamique_Electrique_Chauffage;

                // Heating sub-generator built field by field here, unlike the Pac_air_extrait_eau
                // branch, which delegates the heating side to another builder.
                COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage COMETH_Pac_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();

                // Index and Name are copied from the heating input; the error messages raised
                // below quote this Name.
                COMETH_Pac_Chauffage.Index = RT_Pac_Chauffage.Index;
                COMETH_Pac_Chauffage.Name = RT_Pac_Chauffage.Name;
                // Receives the same RT and COMETH pair as the ECS side further down. It runs
                // before the engine fields are set below, so if it also writes any of them, the
                // later assignments in this method win.
                Copy_Generateur_Thermodynamique_Algo_RT(RT_Pac_Chauffage, COMETH_Pac_Chauffage);

                // Upper limit on the pivot performance when it comes from a declared COP, and the
                // base of the default pivot when none is declared: 0.8 × 2.8 gives 2.24.
                const double Borne_Haute_Performances = 2.8;
                // Ratio_1 serves twice: it scales the declared or default pivot performance, and
                // in the column fill it derives row 3 from row 2. Ratio_2 and Ratio_3 derive rows
                // 2 and 0 from row 1, and Ratio_4 derives row 4 from row 3. Changing Ratio_1
                // therefore moves both the pivot and part of the rebuilt column.
                const double Ratio_1 = 0.8;
                const double Ratio_2 = 0.8;
                const double Ratio_3 = 1.1;
                const double Ratio_4 = 0.8;

                // Ratios for the absorbed power column 3: Ratio_13 gives row 0 and Ratio_11 gives
                // row 2 from row 1, Ratio_12 gives row 3 from row 2, and Ratio_14 gives row 4 from
                // row 3.
                const double Ratio_11 = 0.9;
                const double Ratio_12 = 0.915;
                const double Ratio_13 = 1.09;
                const double Ratio_14 = 0.91;

                // Row ratios for performance, applied to each row's column 3 value to fill columns
                // 0, 1, 2, 4 and 5, in that order of constants.
                const double Ratio_21 = 0.9;
                const double Ratio_22 = 0.93;
                const double Ratio_23 = 0.97;
                const double Ratio_24 = 1.03;
                const double Ratio_25 = 1.06;

                // Row ratios for absorbed power, used the same way as Ratio_21 to Ratio_25 but on
                // the absorbed power matrix; columns 0 to 2 fall below column 3 and columns 4 and
                // 5 rise above it.
                const double Ratio_31 = 0.3;
                const double Ratio_32 = 0.53;
                const double Ratio_33 = 0.77;
                const double Ratio_34 = 1.22;
                const double Ratio_35 = 1.44;

                //**** Initialisation des variables d'entrée
                //-- Donnée du moteur
                COMETH_Pac_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                // Heating water side. The parent copies this fluid as its own Id_Fl_Aval at the
                // end, so in this branch it also sets the fluid seen for the whole dual-service
                // generator.
                COMETH_Pac_Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                // Grid of 5 downstream by 6 upstream temperatures. Rows of every matrix follow
                // Val_Temp_Aval and columns follow Val_Temp_Amont, so the hard-coded indices below
                // (rows 0 to 4, columns 0 to 5) depend on these two lengths staying as they are.
                COMETH_Pac_Chauffage.Val_Temp_Aval = [23.5, 32.5, 42.5, 51, 60];
                COMETH_Pac_Chauffage.Val_Temp_Amont = [0, 5, 10, 15, 20, 25];
                // Expected input dimensions for the certified checks below; the fill and
                // conversion loops read Nb_Temp_Aval and Nb_Temp_Amont from the COMETH object
                // instead.
                int Nb_Temp_Aval = COMETH_Pac_Chauffage.Val_Temp_Aval.Length;
                int Nb_Temp_Amont = COMETH_Pac_Chauffage.Val_Temp_Amont.Length;

                //-- Initialise les matrices de données du DATA COMETH
                InitializeMatriceCOMETHData(RT_Instance.Generateur_Thermodynamique_Electrique_Chauffage, COMETH_Pac_Chauffage);

                // Both limits are copied unchanged from the input, whichever data status branch
                // runs afterwards.
                COMETH_Pac_Chauffage.Theta_Max_Av = RT_Pac_Chauffage.Theta_Max_Av;
                COMETH_Pac_Chauffage.Theta_Min_Am = RT_Pac_Chauffage.Theta_Min_Am;

                // Pivot cell at row 1, column 3, that is downstream 32.5 and upstream 15 in the
                // grids above. Every rebuilt value traces back to it: Pn_Gen is computed from it,
                // and the column 3 fill starts from row 1.
                int row = 1; //-- Ligne du point pivot
                int column = 3; //-- Colonne du point pivot

                //-- Gestion du pabs
                if (RT_Pac_Chauffage.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                {
                    //-- Gestion des erreurs éventuelles des dimensions des matrices d'entrée

                    if (RT_Pac_Chauffage.Performance.GetLength(0) != Nb_Temp_Aval)
                    {
                        // The six size checks compare the three certified input matrices with the
                        // 5 by 6 grid. A mismatch stops the conversion with an InputDataException
                        // before any cell is read or copied, which keeps the pivot access and the
                        // copies below within the input bounds.
                        throw new InputDataException("Générateur thermodynamique (nom:" + RT_Pac_Chauffage.Name + "): la matrice des performances doit avoir " + Nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Chauffage.Performance.GetLength(1) != Nb_Temp_Amont)
                    {
                        throw new InputDataException("Générateur thermodynamique (nom:" + RT_Pac_Chauffage.Name + "): la matrice des performances doit avoir " + Nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Chauffage.Pabs.GetLength(0) != Nb_Temp_Aval)
                    {
                        throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    // Each size check names the matrix and the expected count in its message, so
                    // the user sees which of Performance, Pabs or COR is the wrong shape.
                    if (RT_Pac_Chauffage.Pabs.GetLength(1) != Nb_Temp_Amont)
                    {
                        throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Chauffage.COR.GetLength(0) != Nb_Temp_Aval)
                    {
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Chauffage.COR.GetLength(1) != Nb_Temp_Amont)
                    {
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    // A certified grid must carry nonzero pivot values, because the later fills
                    // multiply the pivot to rebuild missing cells; a zero pivot would turn every
                    // cell derived from it into zero, and Pn_Gen as well.
                    if (RT_Pac_Chauffage.Performance[row, column] == 0)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Chauffage.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    if (RT_Pac_Chauffage.Pabs[row, column] == 0)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Chauffage.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                    }

                    // Allowed downstream and upstream temperatures come from the heating regime
                    // fields of the input, cast to int before lookup; they feed the three
                    // default-value checks that follow.
                    double[] TAval_Autorise = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ch((int)RT_Pac_Chauffage.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch);
                    double[] TAmont_Autorise = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ch((int)RT_Pac_Chauffage.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch);

                    // Each certified matrix, COR included, is checked against the allowed
                    // temperatures; a false result raises an error whose message says cells
                    // outside the required ones are not zero.
                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Chauffage.Performance, COMETH_Pac_Chauffage.Val_Temp_Aval, COMETH_Pac_Chauffage.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Chauffage.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                    }

                    // Same check on Pabs; one pair of allowed-temperature arrays serves all three
                    // matrices.
                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Chauffage.Pabs, COMETH_Pac_Chauffage.Val_Temp_Aval, COMETH_Pac_Chauffage.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Chauffage.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                    }

                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Chauffage.COR, COMETH_Pac_Chauffage.Val_Temp_Aval, COMETH_Pac_Chauffage.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Chauffage.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                    }

                    //-- Gestion des valeurs en double
                    for (int i = 0; i < COMETH_Pac_Chauffage.Matrice_Performances.GetLength(0); i++)
                    {
                        // Copies the certified grids into the engine matrices. The loop bounds
                        // come from the COMETH matrices, not from the input, so the engine size
                        // set by InitializeMatriceCOMETHData decides how many cells are read.
                        for (int j = 0; j < COMETH_Pac_Chauffage.Matrice_Performances.GetLength(1); j++)
                        {
                            COMETH_Pac_Chauffage.Matrice_Performances[i, j] = RT_Pac_Chauffage.Performance[i, j];
                        }
                    }

                    // Absorbed power is copied still in kW; it is only scaled to W after the
                    // fills, and Pn_Gen below relies on that.
                    for (int i = 0; i < COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    {
                        for (int j = 0; j < COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        {
                            COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = RT_Pac_Chauffage.Pabs[i, j];
                        }
                    }

                    //-- Traitement du caractère certifié
                    for (int i = 0; i < RT_Pac_Chauffage.COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < RT_Pac_Chauffage.COR.GetLength(1); j++)
                        {
                            // COR marks each cell: 1 keeps the performance, 2 lowers it by ten
                            // percent, so 3.0 becomes 2.7. Any other code, 0 included, throws only
                            // if the performance cell is nonzero, so empty cells may carry any
                            // code. Absorbed power is never adjusted here.
                            if (RT_Pac_Chauffage.COR[i, j] == 2)
                            {
                                COMETH_Pac_Chauffage.Matrice_Performances[i, j] = COMETH_Pac_Chauffage.Matrice_Performances[i, j] * 0.90;
                            }
                            else if (RT_Pac_Chauffage.COR[i, j] != 1 && COMETH_Pac_Chauffage.Matrice_Performances[i, j] != 0)
                            {
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                            }
                        }
                    }
                }
                else if (RT_Pac_Chauffage.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                {
                    // Without certified data, a single absorbed power value in kW is the only
                    // power input. It is placed on the pivot cell and must be nonzero, otherwise
                    // the conversion stops.
                    if (RT_Pac_Chauffage.Val_Pabs != 0)
                    {
                        // Pabs_Nom is stored in W and is only set in this branch; the certified
                        // branch does not assign it.
                        COMETH_Pac_Chauffage.Pabs_Nom = RT_Pac_Chauffage.Val_Pabs * 1000d;
                        // The pivot cell keeps kW so that Pn_Gen and the ratio fills work in kW;
                        // the loop near the end converts it along with the rest.
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[row, column] = RT_Pac_Chauffage.Val_Pabs;
                    }
                    else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", RT_Pac_Chauffage);

                    // A declared COP is scaled by Ratio_1 and capped at Borne_Haute_Performances;
                    // otherwise the default pivot is used and Val_Cop is not read.
                    if (RT_Pac_Chauffage.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                    {
                        // A declared COP of zero is refused, since the pivot, every cell derived
                        // from it and Pn_Gen would all be zero.
                        if (RT_Pac_Chauffage.Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", RT_Pac_Chauffage);
                        // Example: a declared COP of 3.0 gives min(2.4, 2.8) = 2.4, while a COP of
                        // 4.0 gives min(3.2, 2.8) = 2.8.
                        COMETH_Pac_Chauffage.Matrice_Performances[row, column] = Math.Min(Ratio_1 * RT_Pac_Chauffage.Val_Cop, Borne_Haute_Performances);
                    }
                    else
                    {
                        // No declared COP: the pivot is 0.8 × 2.8 = 2.24, whatever Val_Cop holds.
                        COMETH_Pac_Chauffage.Matrice_Performances[row, column] = Ratio_1 * Borne_Haute_Performances;
                    }
                }

                // Nominal power in W from the pivot cells. It is computed while absorbed power is
                // still in kW, which is why the factor 1000 appears here; moving it after the kW
                // to W loop would multiply by 1000 twice. Example: 2 kW × 2.4 × 1000 = 4800. In
                // the certified branch the pivot performance is already reduced if its COR is 2.
                COMETH_Pac_Chauffage.Pn_Gen = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[row, column] * COMETH_Pac_Chauffage.Matrice_Performances[row, column] * 1000d;

                //** Reconstruction de la matrice des performances et de puissance absorbée
                //**********************
                // ETAPE 1
                //**********************
                if (COMETH_Pac_Chauffage.Matrice_Performances[0, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Performances[0, 3] = COMETH_Pac_Chauffage.Matrice_Performances[1, 3] * Ratio_3;
                // Column 3 fill for performance, only where a cell is zero. Rows 0 and 2 come from
                // the pivot row 1, then row 3 from row 2 and row 4 from row 3, so each step may
                // use a value the previous step just wrote. With a pivot of 2.4: row 0 2.64, row 2
                // 1.92, row 3 1.536, row 4 1.2288. Certified nonzero cells stay as given and feed
                // the next step instead.
                if (COMETH_Pac_Chauffage.Matrice_Performances[2, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Performances[2, 3] = COMETH_Pac_Chauffage.Matrice_Performances[1, 3] * Ratio_2;
                // Must run after row 2 is filled; if the order were swapped, row 3 would be
                // derived from a zero and stay zero, and row 4 with it.
                if (COMETH_Pac_Chauffage.Matrice_Performances[3, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Performances[3, 3] = COMETH_Pac_Chauffage.Matrice_Performances[2, 3] * Ratio_1;
                if (COMETH_Pac_Chauffage.Matrice_Performances[4, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Performances[4, 3] = COMETH_Pac_Chauffage.Matrice_Performances[3, 3] * Ratio_4;

                //**********************
                // ETAPE 2
                //**********************
                for (int i = 0; i < COMETH_Pac_Chauffage.Nb_Temp_Aval; i++)
                {
                    // Row fill for performance. It runs after the column fill because every row
                    // reads its column 3 value. Each zero cell in columns 0, 1, 2, 4 and 5 becomes
                    // that value times Ratio_21 to Ratio_25. For row 1 at 2.4: 2.16, 2.232, 2.328,
                    // 2.472 and 2.544.
                    if (COMETH_Pac_Chauffage.Matrice_Performances[i, 0] == 0)
                        COMETH_Pac_Chauffage.Matrice_Performances[i, 0] = COMETH_Pac_Chauffage.Matrice_Performances[i, 3] * Ratio_21;

                    if (COMETH_Pac_Chauffage.Matrice_Performances[i, 1] == 0)
                        COMETH_Pac_Chauffage.Matrice_Performances[i, 1] = COMETH_Pac_Chauffage.Matrice_Performances[i, 3] * Ratio_22;

                    if (COMETH_Pac_Chauffage.Matrice_Performances[i, 2] == 0)
                        COMETH_Pac_Chauffage.Matrice_Performances[i, 2] = COMETH_Pac_Chauffage.Matrice_Performances[i, 3] * Ratio_23;

                    if (COMETH_Pac_Chauffage.Matrice_Performances[i, 4] == 0)
                        COMETH_Pac_Chauffage.Matrice_Performances[i, 4] = COMETH_Pac_Chauffage.Matrice_Performances[i, 3] * Ratio_24;

                    if (COMETH_Pac_Chauffage.Matrice_Performances[i, 5] == 0)
                        COMETH_Pac_Chauffage.Matrice_Performances[i, 5] = COMETH_Pac_Chauffage.Matrice_Performances[i, 3] * Ratio_25;
                }


                //**********************
                // ETAPE 1
                //**********************
                if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Ratio_13;
                // Same column 3 chain for absorbed power, still in kW. From a pivot of 2 kW: row 0
                // 2.18, row 2 1.8, row 3 1.647 and row 4 about 1.4988, since row 3 and row 4 each
                // build on the row before.
                if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Ratio_11;
                if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Ratio_12;
                if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                    COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Ratio_14;


                //**********************
                // ETAPE 2
                //**********************
                for (int i = 0; i < COMETH_Pac_Chauffage.Nb_Temp_Aval; i++)
                {
                    // Absorbed power row fill from each row's column 3 value. For row 1 at 2 kW:
                    // columns 0 to 2 give 0.6, 1.06 and 1.54, and columns 4 and 5 give 2.44 and
                    // 2.88.
                    if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_31;

                    if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_32;

                    if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_33;

                    if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_34;

                    if (COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_35;
                }

                //** Mise en forme de la matrice de puissances absorbées pour conversion kW -> W
                for (int i = 0; i < COMETH_Pac_Chauffage.Nb_Temp_Aval; i++)
                {
                    // Last step for heating: every absorbed power cell goes from kW to W, so 2.44
                    // becomes 2440. It covers the full Nb_Temp_Aval by Nb_Temp_Amont grid, filled
                    // cells included, and must run exactly once.
                    for (int j = 0; j < COMETH_Pac_Chauffage.Nb_Temp_Amont; j++)
                    {
                        COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = COMETH_Pac_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000d;
                    }
                }

                //-- Fonctionnement en ECS
                RT_Data_Generateur_Thermodynamique_Elec_NonReversible RT_Pac_Ecs = RT_Instance.Generateur_Thermodynamique_Electrique_Ecs;

                // ECS sub-generator, built with the same steps as the heating one but on a 7 by 7
                // grid, with its own pivot, cap and ratios.
                COMETH_Data_Generateur_Thermodynamique_Elec_ECS COMETH_Pac_Ecs = new COMETH_Data_Generateur_Thermodynamique_Elec_ECS();

                //-- Initialisation des caractéristiques de la PAC ECS

                COMETH_Pac_Ecs.Index = RT_Pac_Ecs.Index;
                COMETH_Pac_Ecs.Name = RT_Pac_Ecs.Name;
                // Same helper as for heating, here on the ECS input and target.
                Copy_Generateur_Thermodynamique_Algo_RT(RT_Pac_Ecs, COMETH_Pac_Ecs);

                // ECS cap and default base: a declared COP is capped at 2.46 and the default pivot
                // is 0.8 × 2.46 = 1.968. Ratio_1_2 to Ratio_6_2 fill performance column 3 from row
                // 4, and Ratio_7_2 to Ratio_12_2 fill absorbed power column 3 from row 4.
                const double Borne_Haute_Performances_2 = 2.46;
                const double Ratio_1_2 = 1.2;
                const double Ratio_2_2 = 1.4;
                const double Ratio_3_2 = 0.8;
                const double Ratio_4_2 = 1.6;
                const double Ratio_5_2 = 0.6;
                const double Ratio_6_2 = 1.8;
                const double Ratio_7_2 = 1.1;
                const double Ratio_8_2 = 1.2;
                const double Ratio_9_2 = 0.9;
                const double Ratio_10_2 = 1.3;
                const double Ratio_11_2 = 0.8;
                const double Ratio_12_2 = 1.4;

                // Performance row ratios for columns 0, 1, 2, 4, 5 and 6, one more than the
                // heating set because the ECS grid has a seventh upstream column.
                const double Ratio_21_2 = 0.9;
                const double Ratio_22_2 = 0.93;
                const double Ratio_23_2 = 0.97;
                const double Ratio_24_2 = 1.03;
                const double Ratio_25_2 = 1.06;
                const double Ratio_26_2 = 1.09;

                // Absorbed power row ratios, again six of them for the seven-column ECS grid,
                // applied to each row's column 3 value.
                const double Ratio_31_2 = 0.3;
                const double Ratio_32_2 = 0.53;
                const double Ratio_33_2 = 0.77;
                const double Ratio_34_2 = 1.22;
                const double Ratio_35_2 = 1.44;
                const double Ratio_36_2 = 1.66;

                //**** Initialisation des variables d'entrée
                //-- Donnée du moteur
                COMETH_Pac_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                COMETH_Pac_Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                // ECS grid of 7 downstream by 7 upstream temperatures, so rows 0 to 6 and columns
                // 0 to 6 are the valid indices below. Its first downstream value becomes the lower
                // bound of the parent's Val_Temp_Aval at the end.
                COMETH_Pac_Ecs.Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                COMETH_Pac_Ecs.Val_Temp_Amont = new double[] { 0, 5, 10, 15, 20, 25, 30 };
                int Nb_Temp_Aval_2 = COMETH_Pac_Ecs.Val_Temp_Aval.Length;
                int Nb_Temp_Amont_2 = COMETH_Pac_Ecs.Val_Temp_Amont.Length;

                //-- Initialise les matrices de données du DATA COMETH
                InitializeMatriceCOMETHData(RT_Instance.Generateur_Thermodynamique_Electrique_Ecs, COMETH_Pac_Ecs);

                // Limits copied unchanged from the ECS input.
                COMETH_Pac_Ecs.Theta_Max_Av = RT_Pac_Ecs.Theta_Max_Av;
                COMETH_Pac_Ecs.Theta_Min_Am = RT_Pac_Ecs.Theta_Min_Am;

                // ECS pivot at row 4, column 3, that is downstream 45 and upstream 15 in the grid
                // above.
                int row_2 = 4;  //-- Ligne du point pivot
                int column_2 = 3;  //-- Colonne du point pivot

                //-- Gestion du pabs
                if (RT_Pac_Ecs.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                {
                    //-- Gestion des erreurs éventuelles des dimensions des matrices d'entrée

                    if (RT_Pac_Ecs.Performance.GetLength(0) != Nb_Temp_Aval_2)
                    {
                        // Same six size checks as for heating, this time against the 7 by 7 grid.
                        throw new InputDataException("Générateur thermodynamique (nom:" + RT_Pac_Ecs.Name + "): la matrice des performances doit avoir " + Nb_Temp_Aval_2.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.Performance.GetLength(1) != Nb_Temp_Amont_2)
                    {
                        throw new InputDataException("Générateur thermodynamique (nom:" + RT_Pac_Ecs.Name + "): la matrice des performances doit avoir " + Nb_Temp_Amont_2.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.Pabs.GetLength(0) != Nb_Temp_Aval_2)
                    {
                        throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nb_Temp_Aval_2.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.Pabs.GetLength(1) != Nb_Temp_Amont_2)
                    {
                        throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nb_Temp_Amont_2.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.COR.GetLength(0) != Nb_Temp_Aval_2)
                    {
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Aval_2.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.COR.GetLength(1) != Nb_Temp_Amont_2)
                    {
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Amont_2.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    // Zero pivots are refused for the same reason as on the heating side: the
                    // fills below scale from row 4, column 3.
                    if (RT_Pac_Ecs.Performance[row_2, column_2] == 0)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    if (RT_Pac_Ecs.Pabs[row_2, column_2] == 0)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                    }

                    // Allowed temperatures come from the ECS regime fields of the input and are
                    // used by the three checks that follow.
                    double[] TAval_Autorise = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs((int)RT_Pac_Ecs.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs);
                    double[] TAmont_Autorise = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs((int)RT_Pac_Ecs.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs);

                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Ecs.Performance, COMETH_Pac_Ecs.Val_Temp_Aval, COMETH_Pac_Ecs.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                    }

                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Ecs.Pabs, COMETH_Pac_Ecs.Val_Temp_Aval, COMETH_Pac_Ecs.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                    }

                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Ecs.COR, COMETH_Pac_Ecs.Val_Temp_Aval, COMETH_Pac_Ecs.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                    }

                    //-- Gestion des valeurs en double
                    for (int i = 0; i < COMETH_Pac_Ecs.Matrice_Performances.GetLength(0); i++)
                    {
                        for (int j = 0; j < COMETH_Pac_Ecs.Matrice_Performances.GetLength(1); j++)
                        {
                            COMETH_Pac_Ecs.Matrice_Performances[i, j] = RT_Pac_Ecs.Performance[i, j];
                        }
                    }

                    // ECS absorbed power is copied in kW, like the heating grid.
                    for (int i = 0; i < COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    {
                        for (int j = 0; j < COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        {
                            COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = RT_Pac_Ecs.Pabs[i, j];
                        }
                    }

                    //-- Traitement du caractère certifié
                    for (int i = 0; i < RT_Pac_Ecs.COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < RT_Pac_Ecs.COR.GetLength(1); j++)
                        {
                            // Same COR rule as for heating: code 2 takes ten percent off the ECS
                            // performance cell, code 1 leaves it, and any other code throws when
                            // the cell is nonzero.
                            if (RT_Pac_Ecs.COR[i, j] == 2)
                            {
                                COMETH_Pac_Ecs.Matrice_Performances[i, j] = COMETH_Pac_Ecs.Matrice_Performances[i, j] * 0.90;
                            }
                            else if (RT_Pac_Ecs.COR[i, j] != 1 && COMETH_Pac_Ecs.Matrice_Performances[i, j] != 0)
                            {
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                            }
                        }
                    }
                }
                else if (RT_Pac_Ecs.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                {
                    // Uncertified ECS: the nonzero absorbed power value goes on the pivot cell in
                    // kW and into Pabs_Nom in W.
                    if (RT_Pac_Ecs.Val_Pabs != 0)
                    {
                        COMETH_Pac_Ecs.Pabs_Nom = RT_Pac_Ecs.Val_Pabs * 1000d;
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[row_2, column_2] = RT_Pac_Ecs.Val_Pabs;
                    }
                    else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", RT_Pac_Ecs);

                    if (RT_Pac_Ecs.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                    {
                        // A declared COP of zero is refused, as on the heating side.
                        if (RT_Pac_Ecs.Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", RT_Pac_Ecs);
                        // Example: a declared COP of 3.0 gives min(2.4, 2.46) = 2.4, and 3.5 gives
                        // min(2.8, 2.46) = 2.46.
                        COMETH_Pac_Ecs.Matrice_Performances[row_2, column_2] = Math.Min(0.8 * RT_Pac_Ecs.Val_Cop, Borne_Haute_Performances_2);
                    }
                    else
                    {
                        // Default ECS pivot: 0.8 × 2.46 = 1.968.
                        COMETH_Pac_Ecs.Matrice_Performances[row_2, column_2] = 0.8 * Borne_Haute_Performances_2;
                    }
                }

                // ECS nominal power in W, computed before the kW to W loop for the same reason as
                // on the heating side. Example: 1.5 kW × 2.4 × 1000 = 3600.
                COMETH_Pac_Ecs.Pn_Gen = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[row_2, column_2] * COMETH_Pac_Ecs.Matrice_Performances[row_2, column_2] * 1000d;

                //** Reconstruction de la matrice des performances et de puissance absorbée
                //**********************
                // ETAPE 1
                //**********************
                if (COMETH_Pac_Ecs.Matrice_Performances[0, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[0, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_6_2;
                // Unlike the heating chain, every ECS column 3 cell is derived straight from the
                // pivot row 4, so the order of these statements does not matter. With a pivot of
                // 2.0: rows 0 to 3 get 3.6, 3.2, 2.8 and 2.4, and rows 5 and 6 get 1.6 and 1.2.
                if (COMETH_Pac_Ecs.Matrice_Performances[1, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[1, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_4_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[2, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[2, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_2_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[3, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[3, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_1_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[5, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[5, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_3_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[6, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[6, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_5_2;

                //**********************
                // ETAPE 2
                //**********************
                for (int i = 0; i < COMETH_Pac_Ecs.Nb_Temp_Aval; i++)
                {
                    // Row fill over all seven rows. It comes after the column fill, since each row
                    // reads its column 3 value, and only zero cells change.
                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 0] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 0] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_21_2;  //-- *0.9

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 1] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 1] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_22_2;  //-- *0.93

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 2] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 2] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_23_2;  //-- *0.97

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 4] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 4] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_24_2;  //-- *1.03

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 5] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 5] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_25_2;  //-- *1.06

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 6] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 6] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_26_2;  //-- *1.09
                }



                //**********************
                // ETAPE 1
                //**********************
                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_12_2;

                // Absorbed power column 3, each row taken straight from row 4. From 1 kW: row 0
                // gets 1.4, rows 1 to 3 get 1.3, 1.2 and 1.1, and rows 5 and 6 get 0.9 and 0.8.
                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_10_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_8_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_7_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_9_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_11_2;


                //**********************
                // ETAPE 2
                //**********************
                for (int i = 0; i < COMETH_Pac_Ecs.Nb_Temp_Aval; i++)
                {
                    // Absorbed power row fill. From 1 kW in column 3, columns 0 to 2 give 0.3,
                    // 0.53 and 0.77, and columns 4 to 6 give 1.22, 1.44 and 1.66.
                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_31_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_32_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_33_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_34_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_35_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 6] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 6] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_36_2;
                }

                //** Mise en forme de la matrice de puissances absorbées pour conversion kW -> W
                for (int i = 0; i < COMETH_Pac_Ecs.Nb_Temp_Aval; i++)
                {
                    // kW to W for every ECS absorbed power cell, after all fills and after Pn_Gen.
                    for (int j = 0; j < COMETH_Pac_Ecs.Nb_Temp_Amont; j++)
                    {
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000d;
                    }
                }

                //**************************************************************************************
                //-- Gestion du chauffage et de l'ECS
                //**************************************************************************************
                COMETH_Instance.Generateur_Thermo_Chauffage = COMETH_Pac_Chauffage;
                // Both sub-generators are attached only once they are fully built; the tail below
                // reads their Val_Temp_Aval and Nb_Temp_Aval.
                COMETH_Instance.Generateur_Thermo_Ecs = COMETH_Pac_Ecs;
            }

            // gérer la PAC Atlantic
            else if (RT_Instance.Sys_Thermo_ds == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_air_extrait_eau)
            {
                // The heating side is delegated to Create_Generateur_Thermodynamique. The cast
                // throws InvalidCastException if the returned generator is not a
                // COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage.
                COMETH_Instance.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(RT_Instance.Generateur_Thermodynamique_Electrique_Chauffage);

                // ECS side built in place. It follows the Ixbetec ECS steps, but with a 7 by 6
                // grid, another cap and separate absorbed power ratios.
                RT_Data_Generateur_Thermodynamique_Elec_NonReversible RT_Pac_Ecs = RT_Instance.Generateur_Thermodynamique_Electrique_Ecs;

                COMETH_Data_Generateur_Thermodynamique_Elec_ECS COMETH_Pac_Ecs = new COMETH_Data_Generateur_Thermodynamique_Elec_ECS();

                //-- Initialisation des caractéristiques de la PAC ECS

                COMETH_Pac_Ecs.Index = RT_Pac_Ecs.Index;
                COMETH_Pac_Ecs.Name = RT_Pac_Ecs.Name;
                Copy_Generateur_Thermodynamique_Algo_RT(RT_Pac_Ecs, COMETH_Pac_Ecs);

                // Same column ratios as Ixbetec ECS for performance. Ratio_7_2 to Ratio_11_2 are
                // the performance row ratios; absorbed power has its own column ratios
                // Ratio_Pabs_*_2 and row ratios Ratio_Pabs_Am*_2.
                const double Borne_Haute_Performances_2 = 2.64;
                // The cap of 2.64 gives a default ECS pivot of 0.8 × 2.64 = 2.112. Ratio_1_2 to
                // Ratio_6_2 have the same values as in the Ixbetec ECS set and fill performance
                // column 3 from row 4.
                const double Ratio_1_2 = 1.2;
                const double Ratio_2_2 = 1.4;
                const double Ratio_3_2 = 0.8;
                const double Ratio_4_2 = 1.6;
                const double Ratio_5_2 = 0.6;
                const double Ratio_6_2 = 1.8;
                const double Ratio_7_2 = 0.8;
                const double Ratio_8_2 = 0.84;
                const double Ratio_9_2 = 0.86;
                const double Ratio_10_2 = 1;
                const double Ratio_11_2 = 1;
                // Absorbed power column 3 ratios, applied from row 4: Ratio_Pabs_Ave0_2 for row 0,
                // Av15 for row 1, Av35 for row 2, Av55 for row 3, Av25 for row 5 and Av5 for row
                // 6.
                const double Ratio_Pabs_Ave0_2 = 1.4;
                const double Ratio_Pabs_Av15_2 = 1.3;
                const double Ratio_Pabs_Av35_2 = 1.2;
                const double Ratio_Pabs_Av55_2 = 1.1;
                const double Ratio_Pabs_Av25_2 = 0.9;
                const double Ratio_Pabs_Av5_2 = 0.8;
                //Puissances absorbées pour données de puissance avec DT=10°C
                const double Ratio_Pabs_Am100_2 = 0.67;
                // Together with Am100 above, these fill absorbed power columns 0, 1, 2, 4 and 5 in
                // the order Am100, Am15, Am10, Am5, Am0.
                const double Ratio_Pabs_Am15_2 = 0.78;
                const double Ratio_Pabs_Am10_2 = 0.89;
                const double Ratio_Pabs_Am5_2 = 1.11;
                const double Ratio_Pabs_Am0_2 = 1.22;

                //**** Initialisation des variables d'entrée
                //-- Donnée du moteur
                COMETH_Pac_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                COMETH_Pac_Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                // Same seven downstream temperatures as the Ixbetec ECS grid, but six upstream
                // ones starting at 5. Valid column indices are therefore 0 to 5, and the row fills
                // below stop at column 5.
                COMETH_Pac_Ecs.Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                COMETH_Pac_Ecs.Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
                // Seven and six are the expected row and column counts for the size checks below.
                int Nb_Temp_Aval_2 = COMETH_Pac_Ecs.Val_Temp_Aval.Length;
                int Nb_Temp_Amont_2 = COMETH_Pac_Ecs.Val_Temp_Amont.Length;

                //-- Initialise les matrices de données du DATA COMETH
                InitializeMatriceCOMETHData(RT_Instance.Generateur_Thermodynamique_Electrique_Ecs, COMETH_Pac_Ecs);

                // Limits copied unchanged from the ECS input.
                COMETH_Pac_Ecs.Theta_Max_Av = RT_Pac_Ecs.Theta_Max_Av;
                COMETH_Pac_Ecs.Theta_Min_Am = RT_Pac_Ecs.Theta_Min_Am;

                // Pivot at row 4, column 3: downstream 45 and upstream 20 in this grid, since the
                // upstream list starts at 5.
                int row_2 = 4;
                int column_2 = 3;

                //-- Gestion du pabs
                if (RT_Pac_Ecs.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                {
                    //-- Gestion des erreurs éventuelles des dimensions des matrices d'entrée

                    if (RT_Pac_Ecs.Performance.GetLength(0) != Nb_Temp_Aval_2)
                    {
                        // Size checks against the 7 by 6 grid, so an input shaped like the Ixbetec
                        // 7 by 7 grid is refused here.
                        throw new InputDataException("Générateur thermodynamique (nom:" + RT_Pac_Ecs.Name + "): la matrice des performances doit avoir " + Nb_Temp_Aval_2.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.Performance.GetLength(1) != Nb_Temp_Amont_2)
                    {
                        throw new InputDataException("Générateur thermodynamique (nom:" + RT_Pac_Ecs.Name + "): la matrice des performances doit avoir " + Nb_Temp_Amont_2.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.Pabs.GetLength(0) != Nb_Temp_Aval_2)
                    {
                        throw new InputDataException("La matrice des puissances absorbées doit avoir " + Nb_Temp_Aval_2.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.Pabs.GetLength(1) != Nb_Temp_Amont_2)
                    {
                        throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Nb_Temp_Amont_2.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.COR.GetLength(0) != Nb_Temp_Aval_2)
                    {
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Aval_2.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    if (RT_Pac_Ecs.COR.GetLength(1) != Nb_Temp_Amont_2)
                    {
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Nb_Temp_Amont_2.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    }

                    // Zero pivots are refused, as in the other two builds, because every filled
                    // cell scales from this one.
                    if (RT_Pac_Ecs.Performance[row_2, column_2] == 0)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }

                    if (RT_Pac_Ecs.Pabs[row_2, column_2] == 0)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                    }

                    // This system uses the Air_Extrait_Eau_Ecs lists and regimes, not the Ixbetec
                    // ones.
                    double[] TAval_Autorise = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Eau_Ecs((int)RT_Pac_Ecs.Theta_Aval_Air_Extrait_Eau_Ecs);
                    double[] TAmont_Autorise = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Eau_Ecs((int)RT_Pac_Ecs.Theta_Amont_Air_Extrait_Eau_Ecs);

                    // Same three default-value checks, now run against the Air_Extrait_Eau allowed
                    // temperatures.
                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Ecs.Performance, COMETH_Pac_Ecs.Val_Temp_Aval, COMETH_Pac_Ecs.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                    }

                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Ecs.Pabs, COMETH_Pac_Ecs.Val_Temp_Aval, COMETH_Pac_Ecs.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                    }

                    if (new Outils_Prepro_Generateur().checkValeursDefauts(RT_Pac_Ecs.COR, COMETH_Pac_Ecs.Val_Temp_Aval, COMETH_Pac_Ecs.Val_Temp_Amont, TAval_Autorise, TAmont_Autorise) == false)
                    {
                        throw new InputDataException("Générateur: " + RT_Pac_Ecs.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                    }

                    //-- Gestion des valeurs en double
                    for (int i = 0; i < COMETH_Pac_Ecs.Matrice_Performances.GetLength(0); i++)
                    {
                        for (int j = 0; j < COMETH_Pac_Ecs.Matrice_Performances.GetLength(1); j++)
                        {
                            COMETH_Pac_Ecs.Matrice_Performances[i, j] = RT_Pac_Ecs.Performance[i, j];
                        }
                    }

                    for (int i = 0; i < COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    {
                        for (int j = 0; j < COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        {
                            COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = RT_Pac_Ecs.Pabs[i, j];
                        }
                    }

                    //-- Traitement du caractère certifié
                    for (int i = 0; i < RT_Pac_Ecs.COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < RT_Pac_Ecs.COR.GetLength(1); j++)
                        {
                            // Same COR rule: 2 takes ten percent off, 1 keeps the value, and
                            // anything else throws on a nonzero cell.
                            if (RT_Pac_Ecs.COR[i, j] == 2)
                            {
                                COMETH_Pac_Ecs.Matrice_Performances[i, j] = COMETH_Pac_Ecs.Matrice_Performances[i, j] * 0.90;
                            }
                            else if (RT_Pac_Ecs.COR[i, j] != 1 && COMETH_Pac_Ecs.Matrice_Performances[i, j] != 0)
                            {
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                            }
                        }
                    }
                }
                else if (RT_Pac_Ecs.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                {
                    // Uncertified: the nonzero absorbed power goes on the pivot in kW and into
                    // Pabs_Nom in W.
                    if (RT_Pac_Ecs.Val_Pabs != 0)
                    {
                        COMETH_Pac_Ecs.Pabs_Nom = RT_Pac_Ecs.Val_Pabs * 1000d;
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[row_2, column_2] = RT_Pac_Ecs.Val_Pabs;
                    }
                    else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", RT_Pac_Ecs);

                    if (RT_Pac_Ecs.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                    {
                        // A declared COP of zero is refused before the cap is applied.
                        if (RT_Pac_Ecs.Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", RT_Pac_Ecs);
                        // Example: a declared COP of 3.0 gives min(2.4, 2.64) = 2.4, and 3.5 gives
                        // min(2.8, 2.64) = 2.64.
                        COMETH_Pac_Ecs.Matrice_Performances[row_2, column_2] = Math.Min(0.8 * RT_Pac_Ecs.Val_Cop, Borne_Haute_Performances_2);
                    }
                    else
                    {
                        // Default pivot: 0.8 × 2.64 = 2.112.
                        COMETH_Pac_Ecs.Matrice_Performances[row_2, column_2] = 0.8 * Borne_Haute_Performances_2;
                    }
                }

                // Pn_Gen in W from the kW pivot, computed before the conversion: 1.5 kW × 2.112 ×
                // 1000 = 3168.
                COMETH_Pac_Ecs.Pn_Gen = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[row_2, column_2] * COMETH_Pac_Ecs.Matrice_Performances[row_2, column_2] * 1000d;

                //** Reconstruction de la matrice des performances et de puissance absorbée
                //**********************
                // ETAPE 1
                //**********************
                if (COMETH_Pac_Ecs.Matrice_Performances[0, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[0, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_6_2;
                // Same column 3 ratios as the Ixbetec ECS, each from row 4. With a pivot of 2.112,
                // row 0 becomes about 3.8016 and row 6 about 1.2672.
                if (COMETH_Pac_Ecs.Matrice_Performances[1, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[1, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_4_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[2, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[2, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_2_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[3, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[3, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_1_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[5, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[5, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_3_2;
                if (COMETH_Pac_Ecs.Matrice_Performances[6, 3] == 0) COMETH_Pac_Ecs.Matrice_Performances[6, 3] = COMETH_Pac_Ecs.Matrice_Performances[4, 3] * Ratio_5_2;

                //**********************
                // ETAPE 2
                //**********************
                for (int i = 0; i < COMETH_Pac_Ecs.Nb_Temp_Aval; i++)
                {
                    // Performance row fill for columns 0, 1, 2, 4 and 5. Ratio_10_2 and Ratio_11_2
                    // are 1, so empty columns 4 and 5 copy column 3. For row 4 at 2.112: 1.6896,
                    // 1.77408, 1.81632, 2.112 and 2.112.
                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 0] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 0] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_7_2;

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 1] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 1] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_8_2;

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 2] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 2] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_9_2;

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 4] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 4] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_10_2;

                    if (COMETH_Pac_Ecs.Matrice_Performances[i, 5] == 0)
                        COMETH_Pac_Ecs.Matrice_Performances[i, 5] = COMETH_Pac_Ecs.Matrice_Performances[i, 3] * Ratio_11_2;
                }

                //**********************
                // ETAPE 1
                //**********************
                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_Pabs_Ave0_2;

                // The absorbed power column has its own ratios. From 0.5 kW, rows 0 to 3 get
                // 0.7, 0.65, 0.6 and 0.55, and rows 5 and 6 get 0.45 and 0.4.
                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_Pabs_Av15_2;

                // Every statement in this block reads row 4 directly, so none depends on another
                // and their order is free.
                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_Pabs_Av35_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_Pabs_Av55_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_Pabs_Av25_2;

                if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                    COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ratio_Pabs_Av5_2;

                //**********************
                // ETAPE 2
                //**********************
                for (int i = 0; i < COMETH_Pac_Ecs.Nb_Temp_Aval; i++)
                {
                    // Absorbed power row ratios. From 0.5 kW, the row gives 0.335, 0.39, 0.445,
                    // 0.555 and 0.61.
                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Pabs_Am100_2;

                    // Each row is filled from its own column 3 value, which the block above has
                    // set, so this loop must follow it.
                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Pabs_Am15_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Pabs_Am10_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Pabs_Am5_2;

                    if (COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_Pabs_Am0_2;
                }

                //** Mise en forme de la matrice de puissances absorbées pour conversion kW -> W
                for (int i = 0; i < COMETH_Pac_Ecs.Nb_Temp_Aval; i++)
                {
                    // kW to W over the 7 by 6 grid, after Pn_Gen and all fills; the delegated
                    // heating sub-generator is not touched by this loop.
                    for (int j = 0; j < COMETH_Pac_Ecs.Nb_Temp_Amont; j++)
                    {
                        COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = COMETH_Pac_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000d;
                    }
                }

                //**************************************************************************************
                //-- Gestion du chauffage et de l'ECS
                //**************************************************************************************
                COMETH_Instance.Generateur_Thermo_Ecs = COMETH_Pac_Ecs;
            }

            else
            {
                // -- exception si choix non géré (anomalie de code ou de conception)
                throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", RT_Instance);
            }

            //***************
            // * gestion des données génériques
            //***************
            COMETH_Instance.Id_Parent_Production_Stockage = aT_Data_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
            // Parent fields from here on are set the same way for both system types; only the
            // source of the heating sub-generator differs.
            COMETH_Instance.Id_type = E_Generateur.PAC_Compression_Electrique;
            // Taken from the heating sub-generator: water in the Ixbetec branch, and whatever
            // Create_Generateur_Thermodynamique set in the other branch.
            COMETH_Instance.Id_Fl_Aval = COMETH_Instance.Generateur_Thermo_Chauffage.Id_Fl_Aval; //> rustine sans trop savoir pourquoi dans la version précédente
            // Rdim, Index, Name, upstream fluid and upstream source are copied as given from the
            // input.
            COMETH_Instance.Rdim = RT_Instance.Rdim;
            COMETH_Instance.Index = RT_Instance.Index;
            COMETH_Instance.Name = RT_Instance.Name;
            COMETH_Instance.Id_Fl_Amont = RT_Instance.Id_Fl_Amont;
            COMETH_Instance.Id_Source_Amont = RT_Instance.Id_Source_Amont;

            // Heating and ECS priorities come straight from the input.
            COMETH_Instance.Idpriorite_Ch = RT_Instance.Idpriorite_Ch;
            COMETH_Instance.Idpriorite_Ecs = RT_Instance.Idpriorite_Ecs;
            // The energy carrier is fixed to electricity for both branches.
            COMETH_Instance.Id_En_Gen = E_Id_En_Gen.Electricite;

            // Fixed value, not read from the input, the same for both system types.
            COMETH_Instance.Ret_Gnr = 0.6;

            // Marks the parent as serving both heating and ECS, while the sub-generators keep
            // their own single-service Id_Fou_Gen.
            COMETH_Instance.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            
            // Spans the ECS lowest downstream temperature to the heating highest one. For the Ixbetec
            // heating grid with 5 rows, this gives {5, 60}.
            COMETH_Instance.Val_Temp_Aval = new double[] { COMETH_Instance.Generateur_Thermo_Ecs.Val_Temp_Aval[0], COMETH_Instance.Generateur_Thermo_Chauffage.Val_Temp_Aval[COMETH_Instance.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            // Must match the two-element Val_Temp_Aval just above.
            COMETH_Instance.Nb_Temp_Aval = 2;
            
            // Both sub-generators get the parent's Rdim, replacing any value they held, including
            // any set by Create_Generateur_Thermodynamique.
            COMETH_Instance.Generateur_Thermo_Chauffage.Rdim = RT_Instance.Rdim;
            COMETH_Instance.Generateur_Thermo_Ecs.Rdim = RT_Instance.Rdim;

            // Returned as the base type COMETH_Data_Generateur; callers that need the
            // sub-generators have to cast it back.
            return COMETH_Instance;
        }
    }
}
