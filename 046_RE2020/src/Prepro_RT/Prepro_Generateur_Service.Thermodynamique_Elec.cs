/*
 * Turns one electric thermodynamic generator from the RT input into the calculation engine's
 * heating, hot-water or cooling generator record, as part of the partial Prepro_Generateur_Service
 * class. The method picks the record type from the service mode and copies identity and shared
 * algorithm data. Each system type then either hands matrix construction to an
 * Outils_Prepro_Generateur helper and clones the four arrays it returns, or sets a fixed
 * temperature grid and builds the performance and absorbed-power matrices itself around one pivot
 * cell. The self-built types run in a fixed order: pivot from the certified matrices or from
 * Val_Pabs and Val_Cop, Pn_Gen from the unscaled pivots, zero cells filled by fixed ratios, then
 * every absorbed-power cell multiplied by 1000. Invalid input and unsupported types raise
 * InputDataException, so no record is returned on those paths.
 */
using System;
using System.Linq;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

using RE2020.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement;



namespace RE2020.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Crée les générateurs thermodynamique pour le chauffage, l'ECS ou le refroidissement
        /// </summary>
        /// <param name="aRT_Generateur_Thermodynamique">
        /// Données d'entrée des générateurs thermodynamique cotés en entrée dans la méthode RT
        /// </param>
        /// <returns>
        /// Données des générateurs thermodynamique au format du moteur de calcul
        /// </returns>

        private COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur Create_Generateur_Thermodynamique(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique)
        {

            // Builds the calculation engine's record for one thermodynamic generator. It
            // dispatches first on Id_FouGen_Mod (heating, hot water or cooling) and then on the
            // system type. Any other mode or unknown type throws InputDataException. Every case
            // assigns Pn_th_nom_Default before using it. In the cases filled in this method, it
            // caps the declared pivot COP and gives the default pivot COP as 0.8 times its value.
            double Pn_th_nom_Default;    // Puissance nominale de la PAC en kW
            // Points piviot des matrices des puissances absorbées et des coérfficients de performances
            PointPivot Points_Pivot = aRT_Generateur_Thermodynamique.PositionValeurPivot;
            // The order is row position (PosAval) first, then column position (PosAmont).
            // Array.GetValue and SetValue read it as [row, column] on the two-dimensional
            // matrices, so swapping the two entries moves the pivot cell.
            int[] Points_Pivot_Position = new int[] { Points_Pivot.PosAval, Points_Pivot.PosAmont };


            // Each mode builds and returns its own record type. A mode other than heating, hot
            // water or cooling reaches the final throw, which names the field Id_FouGen_Mod.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                // Created before the case switch, so every heating case writes into this one
                // record, which the branch returns after the switch.
                COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage Chauffage = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();
                // Index, Name and Id_Parent_Production_Stockage are set before
                // Copy_Generateur_Thermodynamique_Algo_RT runs. Of the three, only
                // Id_Parent_Production_Stockage is assigned again, just before the return.
                Chauffage.Index = aRT_Generateur_Thermodynamique.Index;
                Chauffage.Name = aRT_Generateur_Thermodynamique.Name;
                Chauffage.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // Copies the shared algorithm data before the system-specific fields are set.
                // Assignments made below take precedence over anything it sets.
                Copy_Generateur_Thermodynamique_Algo_RT(aRT_Generateur_Thermodynamique, Chauffage);
                // Eta_Carnot, Alpha_1, Alpha_2 and the four Ratio values below are shared by the
                // heating cases. In the shown code only the stored-air case reads them. Eta_Carnot
                // is overwritten there from Pabs_Nom.
                double Eta_Carnot = 0.5;    // Rendement de Carnot
                // Alpha_1 gives column 2 of each performance row in the stored-air case as 0.8
                // times that row's column 3, so 3.0 becomes 2.4.
                double Alpha_1 = 0.8;
                // Alpha_2 gives column 4 as 1.25 times column 3, so 3.0 becomes 3.75. It is the
                // only factor above 1 in that row fill.
                double Alpha_2 = 1.25;
                // This factor multiplies column 1, not column 3, to give column 0. Column 0
                // therefore ends at Eta_Carnot * 0.8 of column 3: 0.4 times with Eta_Carnot 0.5
                // and 0.48 times with 0.6.
                double P_PAC_Nom_Petite_puissance = 0.8;
                // Ratio_Petite_puissance sets absorbed-power column 1 at 0.86 of column 3, so 2.0
                // becomes 1.72.
                double Ratio_Petite_puissance = 0.86;
                // Ratio_Grande_puissance sets absorbed-power column 2 at 0.95 of column 3, so 2.0
                // becomes 1.9.
                double Ratio_Grande_puissance = 0.95;
                // Ratio_Petite_puissance_Th_Nom sets absorbed-power column 4 at 1.13 of column 3,
                // so 2.0 becomes 2.26.
                double Ratio_Petite_puissance_Th_Nom = 1.13;
                // Ratio_Cop_Nom_Car multiplies absorbed-power column 1 to give column 0. With 2.0
                // in column 3, column 0 ends at 1.72 * 0.92 = 1.5824.
                double Ratio_Cop_Nom_Car =  0.92;

                // Receivers for the helper-built cases. They stay null in the cases that fill the
                // matrices in this method.
                double[] Val_Temp_Amont = null;
                double[] Val_Temp_Aval = null;
                // The two matrices start null like the arrays. Only the helper-built cases assign
                // them, through ref.
                double[,] Tableau_Performance = null;
                double[,] Tableau_Puissance_Absorbee_Pleine_Charge = null;

                

                // Each case sets the grid, the pivot cell and the ratios for one system type. The
                // cases do not share pivot positions, so the pivot indices cannot be moved between
                // cases.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Ch)
                {

                    // Outdoor-air / water heating declares no ratios of its own. Every matrix
                    // value comes from the helper call below.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_air_ext_eau_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 3.5;
                        // Every heating case sets Production here. The hot-water and cooling
                        // branches use Production_ECS and Production_Froid instead.
                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        // The downstream fluid is water here. The stored-air, rejected-air, both
                        // loop-water and ground / ground heating cases set Air instead.
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        // The two temperature bounds are copied unchanged, and this method applies
                        // no check to them.
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Helper-built case: the helper validates the input and fills every matrix
                        // point. This method only copies the results and reads the pivot [1,3].
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Ch, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Ch);
                        // All four ref variables start as null, so the helper has to assign each
                        // one or Clone throws NullReferenceException. Clone gives the record its
                        // own arrays, independent of those returned through ref.
                        Chauffage.Val_Temp_Amont = (double[]) Val_Temp_Amont.Clone();
                        Chauffage.Val_Temp_Aval = (double[]) Val_Temp_Aval.Clone();
                        // Array.Clone copies every double of the two-dimensional array, so later
                        // writes to Tableau_Performance cannot reach the record.
                        Chauffage.Matrice_Performances = (double[,]) Tableau_Performance.Clone();
                        Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                        // Row and column counts come from the returned temperature arrays, so they
                        // always match the grid the helper chose.
                        Chauffage.Nb_Temp_Amont = Chauffage.Val_Temp_Amont.Length;
                        // The helper path does not call InitializeMatriceCOMETHData, so both
                        // counts are set here from the cloned arrays.
                        Chauffage.Nb_Temp_Aval = Chauffage.Val_Temp_Aval.Length;
                        // Pabs_Nom and Pn_Gen are read straight from the helper's matrices at
                        // [1,3]. Unlike the cases filled in this method, no factor of 1000 is
                        // applied here.
                        Chauffage.Pabs_Nom = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        // Pn_Gen is the product of the two pivot cells as the helper returned
                        // them. For example, cells of 1000 and 3.0 give 3000.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Chauffage.Matrice_Performances[1, 3];
                    break;

                    // Stored-air heating builds its 5 x 5 matrices in this method around the pivot
                    // [3,3]. It combines its own column-3 ratios below with the row ratios
                    // declared above the switch.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_air_ext_eau_ch_sto:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC

                        Pn_th_nom_Default = 3.5;
                        // Ratios for this case only. The Alpha values spread the performance pivot
                        // down column 3; the Ratio values spread the absorbed-power pivot and each
                        // row's column 3 across the columns.
                        double Alpha_13 = 1.1;
                        // Alpha_13 (1.1, on the previous line) sets performance [2,3]. Alpha_23
                        // (0.9) sets [4,3], the only row after the pivot.
                        double Alpha_23 = 0.9;
                        // Alpha_33 (1.2) sets performance [1,3].
                        double Alpha_33 = 1.2;
                        // Alpha_43 (1.3) sets performance [0,3], the largest factor in the column.
                        double Alpha_43 = 1.3;
                        // Ratio_inter_petite_puissance (1.05) sets absorbed-power [2,3].
                        double Ratio_inter_petite_puissance = 1.05;
                        // Ratio_inter_grande_puissance (0.95) sets absorbed-power [4,3].
                        double Ratio_inter_grande_puissance = 0.95;
                        // Ratio_inter_petite_puissance_2 (1.1) sets absorbed-power [1,3].
                        double Ratio_inter_petite_puissance_2 = 1.1;
                        // Ratio_petite_puissance_2 (1.15) sets absorbed-power [0,3].
                        double Ratio_petite_puissance_2 = 1.15;

                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        // The downstream fluid is air in this case, unlike the outdoor-air / water
                        // case above.
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        // Five upstream and five downstream temperatures, so both matrices are 5 x
                        // 5 and the pivot cell [3,3] is the fourth row and fourth column.
                        Chauffage.Val_Temp_Amont = new double[] {-15,-7,2,7,20};
                        // The fill and scaling loops bound the row index by Nb_Temp_Aval, so row k
                        // pairs with Val_Temp_Aval[k] and column l with Val_Temp_Amont[l]. The
                        // pivot [3,3] is thus the cell at downstream 20 and upstream 7.
                        Chauffage.Val_Temp_Aval = new double[] {5,10,15,20,25};
                        // Runs after both temperature arrays are set, because the matrices it
                        // prepares are read below with indices up to 4 on both axes.
                        InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Chauffage);
                        // Copied after InitializeMatriceCOMETHData, so these two assignments hold
                        // even if that call also writes the bounds.
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Only the certified and non-certified statuses are handled. Any other
                        // Statut_Donnee skips both branches: the pivot cells and Pabs_Nom keep
                        // what they held before, and Pn_Gen and every ratio below are built from
                        // those values.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                        {
                            // Certified data: the pivot cell [3,3] is read from the input matrix.
                            // A zero is rejected because every absorbed-power default below is a
                            // multiple of it.
                            if (aRT_Generateur_Thermodynamique.Pabs[3,3] != 0)
                            {
                                // Pabs_Nom takes the pivot times 1000. The matrix keeps the raw
                                // value until the final scaling loop, so the two differ by 1000
                                // until then.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 3] * 1000;
                            }
                            else
                            {
                                // Thrown before Pabs_Nom is written, so a zero pivot stops the
                                // case before any certified value is used.
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // The certified performance pivot may not be zero either. The pivot
                            // column and then every row are multiplied out from it.
                            if (aRT_Generateur_Thermodynamique.Performance[3, 3] == 0)
                            {
                                // Pabs_Nom has already been set at this point, but the record is
                                // never returned once this throws.
                                throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            // The enum values are cast to int to select the temperature sets.
                            // Those sets only decide which cells may be non-zero. They do not
                            // change the grid assigned above.
                            int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle;
                            // Sys_Temp_Int selects the downstream set and Sys_Temp_Ext the
                            // upstream set, matching the extractTemps_Aval and extractTemps_Amont
                            // calls below.
                            int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle;
                            double[] Sys_Temp_Int_Values;
                            double[] Sys_Temp_Ext_Valeurs;

                            // A fresh Outils_Prepro_Generateur is created for each extract and
                            // check call here, while the helper-built cases call InstancePartagee.
                            Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Exterieur_Air_Recycle(Sys_Temp_Int);
                            Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Exterieur_Air_Recycle(Sys_Temp_Ext);                        

                            // Each of the three input matrices must pass this check, or the method
                            // throws. The temperature sets chosen by the user say which cells may
                            // be non-zero. The message states the rule: cells outside the required
                            // set must be zero.
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            // Pabs is checked with the same two sets only after Performance
                            // passes, so the first failing matrix decides which message is raised.
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            // In this case COR is only checked, not copied.
                            // AppliqueCorrectionSiNonCertifie below still receives the whole input
                            // record, COR included.
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }

                            // The copy is bounded by the destination matrix's dimensions. The
                            // input Pabs must be at least that large or indexing throws
                            // IndexOutOfRangeException, and extra input rows or columns are
                            // ignored. Only the electric boiler case checks the input dimensions
                            // explicitly.
                            for (int k = 0; k < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                            {
                                // Row k and column l are copied one to one, so the input's pivot
                                // stays at [3,3] in the record.
                                for (int l = 0; l < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                }

                            }
                            // The performance copy follows the same bounds rule as the Pabs copy
                            // above.
                            for (int k = 0; k < Chauffage.Matrice_Performances.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Performances.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                }
                            }
                            // The correction runs on the copied performance matrix before the
                            // default fill below. Cells derived from the pivot therefore inherit
                            // whatever the correction did to it. The absorbed-power matrix is not
                            // passed to the correction.
                            AppliqueCorrectionSiNonCertifie(Chauffage.Matrice_Performances, aRT_Generateur_Thermodynamique);
                            
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                        {
                            // Non-certified data: only the pivot is given, and every other cell
                            // comes from the fixed ratios below. Val_Pabs goes into the matrix
                            // unscaled and into Pabs_Nom multiplied by 1000.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // For example, Val_Pabs 1.2 gives Pabs_Nom 1200. The final scaling
                                // loop turns the matrix pivot into 1200 as well, so the two agree
                                // when the case ends.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                
                            }
                            else
                            {
                                // Thrown before Matrice_Performances is touched, so the COP branch
                                // is never reached with a zero Val_Pabs.
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // A declared COP is capped. Without a declared value, the default
                            // pivot is 0.8 * 3.5 = 2.8.
                            if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                // Any Statut_Val_Pivot other than Valeur_Declaree takes the
                                // default and Val_Cop is never read. Only an exact zero Val_Cop is
                                // rejected, and the cap below limits the value from above only.
                                if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Takes 80 % of the declared COP, capped at Pn_th_nom_Default.
                                // Example: Val_Cop 4 gives min(3.2, 3.5) = 3.2, and Val_Cop 5
                                // gives min(4.0, 3.5) = 3.5.
                                Chauffage.Matrice_Performances[3, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                            }
                            else Chauffage.Matrice_Performances[3, 3] = 0.8 * Pn_th_nom_Default;
                        }
                        // Pn_Gen is the product of the two pivot cells times 1000. It is computed
                        // before the final scaling loop, so both cells are still unscaled.
                        // Example: Val_Pabs 1.2 and default COP 2.8 give 1.2 * 2.8 * 1000 = 3360.
                        // Moving this line after the scaling loop would add another factor of
                        // 1000.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3,3] * Chauffage.Matrice_Performances[3,3] * 1000;


                        // Eta_Carnot switches from 0.5 to 0.6 once Pabs_Nom reaches 100. Pabs_Nom
                        // here already holds the pivot absorbed power times 1000. The value only
                        // feeds column 1 of the performance matrix in this case.
                        if (Chauffage.Pabs_Nom < 100)
                        {
                            // For example, Val_Pabs 0.08 gives Pabs_Nom 80, below 100, so 0.5 is
                            // kept. Val_Pabs 1.2 gives 1200 and selects 0.6.
                            Eta_Carnot = 0.5;
                        }
                        else
                        {
                            Eta_Carnot = 0.6;
                        }




                        // Completes the pivot column (column 3) from the pivot cell [3,3]. A cell
                        // counts as missing only when it is exactly 0. A user value of 0 is
                        // therefore always replaced, and any non-zero value, negative included, is
                        // kept. Example with pivot 2.8: [0,3] = 3.64, [1,3] = 3.36, [2,3] = 3.08,
                        // [4,3] = 2.52.
                        if (Chauffage.Matrice_Performances[0, 3] == 0)
                        {
                            // Row 0 takes the largest factor, 1.3, and each row nearer the pivot
                            // takes a smaller one. Only row 4, after the pivot, is scaled down.
                            Chauffage.Matrice_Performances[0, 3] = Chauffage.Matrice_Performances[3, 3] * (Alpha_43);
                        }
                        if (Chauffage.Matrice_Performances[1, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[1, 3] = Chauffage.Matrice_Performances[3, 3] * (Alpha_33);
                        }
                        if (Chauffage.Matrice_Performances[2, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[2, 3] = Chauffage.Matrice_Performances[3, 3] * (Alpha_13);
                        }
                        if (Chauffage.Matrice_Performances[4, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[4, 3] = Chauffage.Matrice_Performances[3, 3] * (Alpha_23);
                        }
                        // Fills each row of the performance matrix from that row's column 3, which
                        // the pivot-column step has already completed. Column 0 is built from
                        // column 1, not column 3, so the column 1 test must stay ahead of it in
                        // this loop. Example with 2.8 in column 3 and Eta_Carnot 0.5: column 1 =
                        // 1.4, column 2 = 2.24, column 4 = 3.5, column 0 = 1.4 * 0.8 = 1.12.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // k starts at 0 and includes the pivot row 3, so that row's other
                            // columns are derived from the pivot cell itself.
                            if (Chauffage.Matrice_Performances[k, 1] == 0)
                            {
                                // With Eta_Carnot 0.6 and 2.8 in column 3, column 1 becomes 1.68
                                // and column 0 later becomes 1.68 * 0.8 = 1.344.
                                Chauffage.Matrice_Performances[k, 1] = Chauffage.Matrice_Performances[k, 3] * (Eta_Carnot);
                            }
                            if (Chauffage.Matrice_Performances[k, 2] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 2] = Chauffage.Matrice_Performances[k, 3] * (Alpha_1);
                            }
                            if (Chauffage.Matrice_Performances[k, 4] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 4] = Chauffage.Matrice_Performances[k, 3] * (Alpha_2);
                            }
                            // Runs after column 1 has been filled in the same pass. If it ran
                            // first while column 1 was still zero, column 0 would stay at zero.
                            if (Chauffage.Matrice_Performances[k, 0] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 0] = Chauffage.Matrice_Performances[k, 1] * (P_PAC_Nom_Petite_puissance);
                            }

                        }



                        // Completes the absorbed-power pivot column from [3,3], using the same
                        // zero-means-missing rule. Example with pivot 1.0: [0,3] = 1.15, [1,3] =
                        // 1.1, [2,3] = 1.05, [4,3] = 0.95.
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        {
                            // In the certified path these tests only fill cells the user left at
                            // zero. A non-zero certified value is kept unchanged.
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * (Ratio_petite_puissance_2);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * (Ratio_inter_petite_puissance_2);
                        }

                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * (Ratio_inter_petite_puissance);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * (Ratio_inter_grande_puissance);
                        }
                        // Fills each row from its column 3, which is complete at this point.
                        // Example with 1.0 in column 3: column 1 = 0.86, column 2 = 0.95, column 4
                        // = 1.13, then column 0 = 0.86 * 0.92 = 0.7912.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // Each row starts from its own column 3, so with pivot 1.0 row 0
                            // starts from 1.15 and its column 1 becomes 1.15 * 0.86 = 0.989.
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Petite_puissance);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Petite_puissance_Th_Nom);
                            }
                            // Column 0 is derived from column 1, so it has to stay after the
                            // column 1 test in this pass.
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Ratio_Cop_Nom_Car);
                            }

                        }
                        // Scales every absorbed-power cell by 1000, whether the user gave it or a
                        // ratio derived it. It must run after all the fills, because the ratios
                        // are applied to unscaled values and Pn_Gen has already been taken from
                        // them. The performance matrix is not scaled.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // The bounds are Nb_Temp_Aval rows and Nb_Temp_Amont columns, 5 x 5
                            // here, so every cell of the grid is scaled exactly once.
                            for (int l = 0; l < Chauffage.Nb_Temp_Amont; l++)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                            }
                        }
                    break;

                    // Rejected-air / water heating builds its matrices here with the pivot at
                    // [3,3] and its own column and row ratios.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_air_rejete_eau_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 2.5;
                        // In C#, every switch section shares the scope of the whole switch block,
                        // so each case's ratio names must differ from those of every other case.
                        // Alpha_14 (1.2) sets performance [1,3].
                        double Alpha_14 = 1.2;
                        // Alpha_24 (1.1) sets performance [2,3].
                        double Alpha_24 = 1.1;
                        // Alpha_34 (0.8) sets performance [4,3], the row after the pivot.
                        double Alpha_34 = 0.8;
                        // Alpha_44 (1.3) sets performance [0,3], the largest factor in the column.
                        double Alpha_44 = 1.3;
                        // Ratio_Petite_puissance_3 (0.9) gives performance column 2 from column 3.
                        double Ratio_Petite_puissance_3 = 0.9;
                        // Ratio_Grande_puissance_3 (1.1) gives performance column 4 from column 3.
                        double Ratio_Grande_puissance_3 = 1.1;
                        // Ratio_petite_puissance_2_3 (0.8) gives performance column 1. C# is
                        // case-sensitive, so Ratio_Petite_puissance_2_3 (0.95) below is a separate
                        // variable used for absorbed power.
                        double Ratio_petite_puissance_2_3 = 0.8;
                        // Ratio_grande_pussance_2_3 (0.7) gives performance column 0 from column
                        // 3.
                        double Ratio_grande_pussance_2_3 = 0.7;
                        // Ratio_petite_puissance_grande_puissance_3 (1.14) sets absorbed-power
                        // [1,3].
                        double Ratio_petite_puissance_grande_puissance_3 = 1.14;
                        // Ratio_grande_puissance_2_3 (1.05) sets absorbed-power [2,3].
                        // Ratio_Grande_Puissance_2_3 below, also 1.05, is a separate variable used
                        // for column 4.
                        double Ratio_grande_puissance_2_3 = 1.05;
                        // Ratio_Petite_puissance_Th_Nom_3 (0.87) sets absorbed-power [4,3].
                        double Ratio_Petite_puissance_Th_Nom_3 = 0.87;
                        // Ratio_Grande_puissance_Th_Nom_3 (1.22) sets absorbed-power [0,3].
                        double Ratio_Grande_puissance_Th_Nom_3 = 1.22;
                        // Ratio_Petite_puissance_2_3 (0.95) gives absorbed-power column 2 from
                        // column 3.
                        double Ratio_Petite_puissance_2_3 = 0.95;
                        // Ratio_Grande_Puissance_2_3 (1.05) gives absorbed-power column 4 from
                        // column 3.
                        double Ratio_Grande_Puissance_2_3 = 1.05;
                        // The absorbed-power pivot column for this case uses 1.22, 1.14, 1.05 and
                        // 0.87. The row ratios are 0.85, 0.9, 0.95 and 1.05.
                        double Ratio_Grande_puissance_3_3 = 0.9;
                        // Ratio_grande_puissance_2_2_3 gives absorbed-power column 0, and
                        // Ratio_Grande_puissance_3_3 on the previous line gives column 1.
                        double Ratio_grande_puissance_2_2_3 = 0.85;

                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        // The downstream fluid is air, as in the stored-air case.
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;

                        // The upstream and downstream grids here are the reverse of the stored-air
                        // case: five upstream values from 5 to 25 and five downstream values from
                        // -15 to 20. The matrices stay 5 x 5 and the pivot stays [3,3].
                        Chauffage.Val_Temp_Amont = new double[] {5,10,15,20,25};
                        // With the grids swapped, the pivot [3,3] here sits at downstream 7 and
                        // upstream 20 under the loops' row-by-Val_Temp_Aval indexing.
                        Chauffage.Val_Temp_Aval = new double[] {-15,-7,2,7,20};
                        // Both temperature arrays must be set before this call, as in the other
                        // cases.
                        InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Chauffage);
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        

                        // Same rule as the other cases: only certified and non-certified statuses
                        // change the pivot cells.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                        {
                            // The certified pivot is [3,3], the same cell as in the stored-air
                            // case. A zero throws before either matrix is copied.
                            if (aRT_Generateur_Thermodynamique.Pabs[3,3] != 0)
                            {
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 3] * 1000;
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.Performance[3, 3] == 0)
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            // The allowed non-zero cells are chosen from the extracted-air /
                            // fresh-air temperature sets, not from the grid assigned above.
                            int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Air_Neuf;
                            int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Air_Neuf;
                            double[] Sys_Temp_Int_Values;
                            double[] Sys_Temp_Ext_Valeurs;

                            // The temperature sets are extracted only in the certified branch. The
                            // non-certified branch never reads them, nor the input matrices.
                            Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Neuf(Sys_Temp_Int);
                            Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Neuf(Sys_Temp_Ext);

                            // The same three checks run in the same order as in the stored-air
                            // case: Performance, then Pabs, then COR.
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }

                            // The destination size bounds the copy. The input must be at least 5 x
                            // 5.
                            for (int k = 0; k < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                }
                            }
                            // Performance is copied after Pabs. Each copy writes its own matrix,
                            // so the order has no effect.
                            for (int k = 0; k < Chauffage.Matrice_Performances.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Performances.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                }
                            }
                            // Correcting before the fill makes the derived cells follow the
                            // corrected pivot.
                            AppliqueCorrectionSiNonCertifie(Chauffage.Matrice_Performances, aRT_Generateur_Thermodynamique);                            
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                        {
                            // Non-certified: Val_Pabs is the only absorbed-power input. It must be
                            // non-zero because every other cell is a multiple of it.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // For example, Val_Pabs 0.9 gives Pabs_Nom 900 and an unscaled
                                // pivot of 0.9, which the last loop turns into 900.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Default COP here is 0.8 * 2.5 = 2.0. A declared COP is capped at
                            // 2.5, so Val_Cop 4 gives min(3.2, 2.5) = 2.5.
                            if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // For example, Val_Cop 2.5 gives min(2.0, 2.5) = 2.0, the same as
                                // the default pivot.
                                Chauffage.Matrice_Performances[3, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                            }
                            else Chauffage.Matrice_Performances[3, 3] = 0.8 * Pn_th_nom_Default;
                        }
                        // Computed from the unscaled pivots before the final multiplication by
                        // 1000. Example: 1.0 * 2.0 * 1000 = 2000.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3,3] * Chauffage.Matrice_Performances[3,3] * 1000;

                        // Completes column 3 of the performance matrix from [3,3]. Example with
                        // pivot 2.0: [0,3] = 2.6, [1,3] = 2.4, [2,3] = 2.2, [4,3] = 1.6.
                        if (Chauffage.Matrice_Performances[0 , 3] == 0)
                        {
                            Chauffage.Matrice_Performances[0 , 3] = Chauffage.Matrice_Performances[3 , 3] * (Alpha_44);
                        }
                        if (Chauffage.Matrice_Performances[1 , 3] == 0)
                        {
                            Chauffage.Matrice_Performances[1 , 3] = Chauffage.Matrice_Performances[3 , 3] * (Alpha_14);
                        }
                        if (Chauffage.Matrice_Performances[2 , 3] == 0)
                        {
                            Chauffage.Matrice_Performances[2 , 3] = Chauffage.Matrice_Performances[3 , 3] * (Alpha_24);
                        }
                        if (Chauffage.Matrice_Performances[4 , 3] == 0)
                        {
                            // Only this last factor, 0.8, differs from the stored-air column-3
                            // factors. Rows 0 to 2 use the same 1.3, 1.2 and 1.1.
                            Chauffage.Matrice_Performances[4 , 3] = Chauffage.Matrice_Performances[3 , 3] * (Alpha_34);
                        }
                        // Every derived column in this row loop reads only column 3, so the order
                        // of the four tests does not matter. Example with 2.0 in column 3: columns
                        // 0, 1, 2 and 4 become 1.4, 1.6, 1.8 and 2.2.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)             
                        {
                            // Unlike the stored-air fill, column 0 is taken from column 3 and not
                            // from column 1.
                            if (Chauffage.Matrice_Performances[k, 0] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 0] = Chauffage.Matrice_Performances[k, 3] * (Ratio_grande_pussance_2_3);
                            }
                            if (Chauffage.Matrice_Performances[k, 1] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 1] = Chauffage.Matrice_Performances[k, 3] * (Ratio_petite_puissance_2_3);
                            }
                            if (Chauffage.Matrice_Performances[k, 2] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 2] = Chauffage.Matrice_Performances[k, 3] * (Ratio_Petite_puissance_3);
                            }
                            if (Chauffage.Matrice_Performances[k, 4] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 4] = Chauffage.Matrice_Performances[k, 3] * (Ratio_Grande_puissance_3);
                            }
                        }

                        // Absorbed-power pivot column from [3,3]. Example with pivot 1.0: [0,3] =
                        // 1.22, [1,3] = 1.14, [2,3] = 1.05, [4,3] = 0.87.
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0 , 3] == 0)
                        {
                            // A user-given [0,3] is kept. Only zero cells take these defaults, in
                            // the certified path as well.
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0 , 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3 , 3] * (Ratio_Grande_puissance_Th_Nom_3);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1 , 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1 , 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3 , 3] * (Ratio_petite_puissance_grande_puissance_3);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2 , 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2 , 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3 , 3] * (Ratio_grande_puissance_2_3);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4 , 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4 , 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3 , 3] * (Ratio_Petite_puissance_Th_Nom_3);
                        }
                        // Row fill from column 3. Example with 1.0: columns 0, 1, 2 and 4 become
                        // 0.85, 0.9, 0.95 and 1.05.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // Row 3 holds the pivot, so with pivot 1.0 its cells end at 0.85, 0.9,
                            // 0.95, 1.0 and 1.05 across columns 0 to 4 before scaling.
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_grande_puissance_2_2_3);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_3_3);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Petite_puissance_2_3);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_Puissance_2_3);
                            }
                        }
                        // Runs last, after Pn_Gen has been taken from the unscaled pivots, so each
                        // cell is multiplied by 1000 exactly once.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            for (int l = 0; l < Chauffage.Nb_Temp_Amont; l++)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                            }
                        }
                    break;

                    // Electric-boiler heating is the only self-built heating case with a fixed
                    // pivot outside row 3. It is also the only case whose pivot column is filled
                    // as a chain rather than from one cell.
                    case E_Systeme_Thermodynamique_Chauffage.chaudiere_electrique_ch:
                        Pn_th_nom_Default = 3.1;
                        // Alpha_15 (0.8) sets performance [2,3] from [1,3].
                        double Alpha_15 = 0.8;
                        // Alpha_25 (0.8) sets performance [3,3] from [2,3], the second link of the
                        // chain.
                        double Alpha_25 = 0.8;
                        // Alpha_35 (1.1) sets performance [0,3] from [1,3].
                        double Alpha_35 = 1.1;
                        // Alpha_45 (0.8) sets performance [4,3] from [3,3], the last link.
                        double Alpha_45 = 0.8;
                        // Ratio_Petite_puissance_4 (0.9) sets absorbed-power [2,3] from [1,3].
                        double Ratio_Petite_puissance_4 = 0.9;
                        // Ratio_Grande_puissance_4 (0.915) sets absorbed-power [3,3] from [2,3].
                        double Ratio_Grande_puissance_4 = 0.915;
                        // Ratio_petite_puissance_2_4 (1.09) sets absorbed-power [0,3] from [1,3].
                        double Ratio_petite_puissance_2_4 = 1.09;
                        // Ratio_grande_puissance_3_4 (0.91) sets absorbed-power [4,3] from [3,3].
                        // Ratio_Grande_puissance_3_4 (0.78) differs only in letter case and is a
                        // separate variable, used for column 1.
                        double Ratio_grande_puissance_3_4 = 0.91;
                        // Ratio_petite_puissance_grande_puissance_4 (0.8) gives performance column
                        // 0 from column 3.
                        double Ratio_petite_puissance_grande_puissance_4 = 0.8;
                        // Ratio_grande_puissance_4 (0.84) gives performance column 1 from column
                        // 3.
                        double Ratio_grande_puissance_4 = 0.84;
                        // Ratio_Petite_puissance_Th_Nom_4 (0.86) gives performance column 2 from
                        // column 3.
                        double Ratio_Petite_puissance_Th_Nom_4 = 0.86;
                        // Ratio_Grande_puissance_Th_Nom_4 is 1.0, so a zero column 4 simply copies
                        // column 3.
                        double Ratio_Grande_puissance_Th_Nom_4 = 1.0;
                        // Ratio_Grande_puissance_2_4 (0.67) gives absorbed-power column 0 from
                        // column 3.
                        double Ratio_Grande_puissance_2_4 = 0.67;
                        // Ratio_Grande_puissance_3_4 (0.78) gives absorbed-power column 1 from
                        // column 3.
                        double Ratio_Grande_puissance_3_4 = 0.78;
                        // Ratio_grande_puissance_2_2_4 (0.89) gives absorbed-power column 2 from
                        // column 3.
                        double Ratio_grande_puissance_2_2_4 = 0.89;
                        // Ratio_Grande_puissance_Carnot_Nom_4 (1.11) gives absorbed-power column 4
                        // from column 3.
                        double Ratio_Grande_puissance_Carnot_Nom_4 = 1.11;

                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        // The downstream fluid is water, as in the outdoor-air, groundwater,
                        // glycol-water and ground / water heating cases.
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;

                        // Five upstream and five downstream temperatures. Both counts are kept
                        // below because the certified input matrices must match them exactly.
                        Chauffage.Val_Temp_Amont = new double[] {5,10,15,20,25};
                        // The pivot [1,3] sits at downstream 32.5 and upstream 20 under the loops'
                        // row-by-Val_Temp_Aval indexing.
                        Chauffage.Val_Temp_Aval = new double[] {23.5,32.5,42.5,51,60};
                        
                        // Expected row count taken from the downstream grid (5). The next variable
                        // takes the expected column count from the upstream grid (5).
                        int Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen = Chauffage.Val_Temp_Aval.Length;
                        int Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen = Chauffage.Val_Temp_Amont.Length;

                        // Called after both grids are set and after the two expected counts have
                        // been read from them.
                        InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Chauffage);
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        
                        // The pivot for this machine is row 1, column 3. Every check, the pivot
                        // write and Pn_Gen use these two indices.
                        int Sys_Hydrau_Performance_Lig = 1;
                        int Sys_Hydrau_Performance_Col = 3;

                        // Only certified data gets the dimension checks. The non-certified path
                        // reads Val_Pabs and Val_Cop and never touches the input matrices.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                        {
                            // Unlike the other cases, the certified matrices must have exactly the
                            // grid's dimensions. A larger input is rejected here instead of being
                            // cut by the copy loops.
                            if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen)
                            {
                                // The message embeds the generator name and passes no input
                                // record, unlike the messages in the stored-air and rejected-air
                                // cases.
                                throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances doit avoir " + Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen + " lignes pour cette machine. Cf. Méthode Section 10.21");
                            }
                            if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen)
                            {
                                throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances doit avoir " + Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                            }
                            // Pabs dimensions are checked only after both Performance dimensions
                            // pass, so the first mismatching matrix names the error.
                            if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen)
                            {
                                throw new InputDataException("La matrice des puissances absorbées doit avoir " + Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen + " lignes pour cette machine. Cf. Méthode Section 10.21");
                            }
                            if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen)
                            {
                                throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                            }
                            // COR needs the same 5 x 5 shape because its loop below runs over
                            // COR's own dimensions and uses them to index Matrice_Performances.
                            if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen)
                            {
                                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_LigGen + " lignes pour cette machine. Cf. Méthode Section 10.21");
                            }
                            if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen)
                            {
                                throw new InputDataException("La matrice des indiateurs de certification doit avoir " + Chauffage_Matrice_Puissance_Absorbee_Pleine_Charge_ColGen + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                            }
                            // Both certified pivots must be non-zero, because the fill below
                            // multiplies out from [1,3].
                            if (aRT_Generateur_Thermodynamique.Performance[Sys_Hydrau_Performance_Lig,Sys_Hydrau_Performance_Col] == 0)
                            {
                                // The performance pivot is checked before the absorbed-power pivot
                                // here, the reverse of the other self-built cases.
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                            }
                            if (aRT_Generateur_Thermodynamique.Pabs[Sys_Hydrau_Performance_Lig,Sys_Hydrau_Performance_Col] == 0)
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                            }
                            // Pabs_Nom is set only after both pivot checks pass, so a zero pivot
                            // leaves it untouched.
                            Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[Sys_Hydrau_Performance_Lig, Sys_Hydrau_Performance_Col] * 1000;
                            // The allowed non-zero cells come from the extracted-air / water
                            // temperature sets selected by the two enum values.
                            double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Eau_Ch((int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Eau_Ch);
                            double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Eau_Ch((int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Eau_Ch);

                            // These checks run after both pivot checks, so a zero pivot is
                            // reported before any stray non-zero cell.
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                            }



                            // All three matrices have just been checked to equal the grid size, so
                            // these copies cover the input exactly.
                            for (int k = 0; k < Chauffage.Matrice_Performances.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Performances.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                }
                            }
                            // Pabs is copied after Performance here. Each copy writes its own
                            // matrix, so the order has no effect.
                            for (int k = 0; k < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                }
                            }
                            // COR codes per cell: 2 multiplies the performance value by 0.9, for
                            // example 3.0 becomes 2.7. A 1 leaves it unchanged. Any other code is
                            // accepted only where the performance cell is zero, otherwise the
                            // method throws.
                            for (int k = 0; k < aRT_Generateur_Thermodynamique.COR.GetLength(0); k++)
                            {
                                // Runs on the record's copied matrix before Pn_Gen and the fills.
                                // A code 2 at [1,3] therefore lowers Pn_Gen: Performance 3.0 and
                                // Pabs 1.0 at the pivot give 2.7 * 1.0 * 1000 = 2700.
                                for (int l = 0; l < aRT_Generateur_Thermodynamique.COR.GetLength(1); l++)
                                {
                                    if (aRT_Generateur_Thermodynamique.COR[k, l] == 2)
                                    {
                                        // Cells derived later start from corrected values. If
                                        // [0,3] was zero, it becomes 2.7 * 1.1 = 2.97 after a code
                                        // 2 at the pivot.
                                        Chauffage.Matrice_Performances[k, l] = Chauffage.Matrice_Performances[k, l] * 0.9;
                                    }
                                    else if (aRT_Generateur_Thermodynamique.COR[k, l] != 1)
                                    {
                                        // A zero performance cell passes with any code, so cells
                                        // outside the used set may carry any COR value.
                                        if (Chauffage.Matrice_Performances[k, l] != 0)
                                        {
                                            // This message passes neither the generator name nor
                                            // the input record.
                                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                                        }
                                    }
                                }
                            }
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                        {
                            // Non-certified: Val_Pabs goes unscaled into the pivot [1,3] and
                            // multiplied by 1000 into Pabs_Nom.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // For example, Val_Pabs 1.5 gives Pabs_Nom 1500 and an unscaled
                                // pivot of 1.5, which the final loop turns into 1500.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[Sys_Hydrau_Performance_Lig, Sys_Hydrau_Performance_Col] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Default COP is 0.8 * 3.1 = 2.48. A declared COP is capped at 3.1, so
                            // Val_Cop 3 gives min(2.4, 3.1) = 2.4.
                            if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // For example, Val_Cop 4 gives min(3.2, 3.1) = 3.1, so every
                                // declared COP above 3.875 ends at the cap.
                                Chauffage.Matrice_Performances[Sys_Hydrau_Performance_Lig, Sys_Hydrau_Performance_Col] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                            }
                            else
                            {
                                // Any Statut_Val_Pivot other than Valeur_Declaree lands here, and
                                // Val_Cop is never read.
                                Chauffage.Matrice_Performances[Sys_Hydrau_Performance_Lig, Sys_Hydrau_Performance_Col] = 0.8 * Pn_th_nom_Default;
                                
                            }
                        }
                        // Taken from the unscaled pivot [1,3] before the final scaling. Example:
                        // 1.0 * 2.48 * 1000 = 2480.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[Sys_Hydrau_Performance_Lig, Sys_Hydrau_Performance_Col] * Chauffage.Matrice_Performances[Sys_Hydrau_Performance_Lig, Sys_Hydrau_Performance_Col] * 1000;
                        // The pivot column is filled as a chain: [0,3] and [2,3] come from [1,3],
                        // [3,3] from [2,3], and [4,3] from [3,3]. Reordering these tests would
                        // read cells that are still zero. Example with pivot 2.48: 2.728, 1.984,
                        // 1.5872, 1.26976.
                        if (Chauffage.Matrice_Performances[0, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[0, 3] = Chauffage.Matrice_Performances[1, 3] * (Alpha_35);
                        }
                        if (Chauffage.Matrice_Performances[2, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[2, 3] = Chauffage.Matrice_Performances[1, 3] * (Alpha_15);
                        }
                        if (Chauffage.Matrice_Performances[3, 3] == 0)
                        {
                            // A certified non-zero value inside the chain feeds every later link.
                            // For example, [2,3] = 2.0 gives [3,3] = 1.6 and [4,3] = 1.28 when
                            // those two are zero.
                            Chauffage.Matrice_Performances[3, 3] = Chauffage.Matrice_Performances[2, 3] * (Alpha_25);
                        }
                        if (Chauffage.Matrice_Performances[4, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[4, 3] = Chauffage.Matrice_Performances[3, 3] * (Alpha_45);
                        }
                        // Row fill from column 3, which the chain above has completed. Example
                        // with 2.48: columns 0, 1, 2 and 4 become 1.984, 2.0832, 2.1328 and 2.48.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // Each row starts from its own chained column 3, so with pivot 2.48
                            // row 4 starts from 1.26976 and its column 0 becomes about 1.0158.
                            if (Chauffage.Matrice_Performances[k, 0] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 0] = Chauffage.Matrice_Performances[k, 3] * (Ratio_petite_puissance_grande_puissance_4);
                            }
                            if (Chauffage.Matrice_Performances[k, 1] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 1] = Chauffage.Matrice_Performances[k, 3] * (Ratio_grande_puissance_4);
                            }
                            if (Chauffage.Matrice_Performances[k, 2] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 2] = Chauffage.Matrice_Performances[k, 3] * (Ratio_Petite_puissance_Th_Nom_4);
                            }
                            if (Chauffage.Matrice_Performances[k, 4] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 4] = Chauffage.Matrice_Performances[k, 3] * (Ratio_Grande_puissance_Th_Nom_4);
                            }
                        }
                        // The same chain for absorbed power: [0,3] and [2,3] from [1,3], [3,3]
                        // from [2,3], [4,3] from [3,3]. Example with pivot 1.0: 1.09, 0.9, 0.8235,
                        // 0.749385.
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        {
                            // As in the performance column, a certified non-zero link replaces the
                            // derived value for every later link in the chain.
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_petite_puissance_2_4);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_Petite_puissance_4);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * (Ratio_Grande_puissance_4);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * (Ratio_grande_puissance_3_4);
                        }
                        // Row fill from column 3. Example with 1.0: columns 0, 1, 2 and 4 become
                        // 0.67, 0.78, 0.89 and 1.11.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // With pivot 1.0, row 4 starts from 0.749385, so its column 0 becomes
                            // about 0.5021.
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_2_4);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_3_4);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_grande_puissance_2_2_4);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_Carnot_Nom_4);
                            }
                        }
                        // Final multiplication by 1000. It runs after Pn_Gen and all fills, as in
                        // the other cases.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            for (int l = 0; l < Chauffage.Nb_Temp_Amont; l++)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                            }
                        }
                        break;
                    // Groundwater / water heating is helper-built. Only the helper, the
                    // temperature-set fields and the pivot cell differ from the outdoor-air /
                    // water case.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_eau_de_nap_eau_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 4.7;
                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Helper-built case. The pivot read below is [1,1], not the [1,3] used for
                        // the outdoor-air case.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Eau, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Eau);
                        // The helper must assign all four ref arrays, or Clone throws
                        // NullReferenceException.
                        Chauffage.Val_Temp_Amont = (double[]) Val_Temp_Amont.Clone();
                        Chauffage.Val_Temp_Aval = (double[]) Val_Temp_Aval.Clone();
                        Chauffage.Matrice_Performances = (double[,]) Tableau_Performance.Clone();
                        Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                        Chauffage.Nb_Temp_Amont = Chauffage.Val_Temp_Amont.Length;
                        Chauffage.Nb_Temp_Aval = Chauffage.Val_Temp_Aval.Length;
                        // Pabs_Nom and Pn_Gen come straight from the helper's matrices, with no
                        // factor of 1000 added here.
                        Chauffage.Pabs_Nom = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1];
                        // For example, helper cells of 1000 and 4.0 at [1,1] give Pn_Gen 4000.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Chauffage.Matrice_Performances[1, 1];
                        break;
                    // Glycol-water / water heating is helper-built like the groundwater case, with
                    // 3.7 as the default value handed to the helper.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_eau_gly_eau_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 3.7;
                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Helper-built case with pivot [1,1]. Its two temperature-set enums come
                        // from the glycol-water fields.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Glycolee_Eau, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);
                        // Both temperature arrays are cloned, so the record never shares the
                        // arrays the helper returned.
                        Chauffage.Val_Temp_Amont = (double[]) Val_Temp_Amont.Clone();
                        Chauffage.Val_Temp_Aval = (double[]) Val_Temp_Aval.Clone();
                        Chauffage.Matrice_Performances =(double[,]) Tableau_Performance.Clone();
                        Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                        Chauffage.Nb_Temp_Amont = Chauffage.Val_Temp_Amont.Length;
                        Chauffage.Nb_Temp_Aval = Chauffage.Val_Temp_Aval.Length;
                        // Same pivot [1,1] as the groundwater case. The values are taken as the
                        // helper returned them.
                        Chauffage.Pabs_Nom = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1];
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Chauffage.Matrice_Performances[1, 1];
                        break;
                    // Loop-water / air heating builds a 5 x 4 grid here with its pivot in column
                    // 1. The fills run down column 1 and then across each row from column 1.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_eau_de_boucle_air_ch_cc:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 3.5;
                        // Alpha_16 (1.1) sets performance [2,1].
                        double Alpha_16 = 1.1;
                        // Alpha_26 (0.9) sets performance [4,1], the only row after the pivot.
                        double Alpha_26 = 0.9;
                        // Alpha_36 (1.2) sets performance [1,1].
                        double Alpha_36 = 1.2;
                        // Alpha_46 (1.3) sets performance [0,1].
                        double Alpha_46 = 1.3;
                        // Ratio_Petite_puissance_5 (0.9) gives performance column 0 from column 1.
                        double Ratio_Petite_puissance_5 = 0.9;
                        // Ratio_Grande_puissance_5 (1.1) gives performance column 2 from column 1.
                        // Ratio_grande_puissance_5 below differs only in case and sets absorbed
                        // power.
                        double Ratio_Grande_puissance_5 = 1.1;
                        // For this case, Ratio_petite_puissance_2_5 (1.2) sets performance column
                        // 3. In absorbed power, the pivot column uses 1.15, 1.1, 1.05 and 0.95,
                        // and the rows use 0.95, 1.05 and 1.1.
                        double Ratio_petite_puissance_2_5 = 1.2;
                        // Ratio_grande_puissance_2_5 (1.05) sets absorbed-power [2,1].
                        // Ratio_Grande_puissance_2_5 below, also 1.05, is a separate variable used
                        // for column 2.
                        double Ratio_grande_puissance_2_5 = 1.05;
                        // Ratio_petite_puissance_grande_puissance_5 (0.95) sets absorbed-power
                        // [4,1].
                        double Ratio_petite_puissance_grande_puissance_5 = 0.95;
                        // Ratio_grande_puissance_5 (1.1) sets absorbed-power [1,1].
                        double Ratio_grande_puissance_5 = 1.1;
                        // Ratio_Petite_puissance_Th_Nom_5 (1.15) sets absorbed-power [0,1].
                        double Ratio_Petite_puissance_Th_Nom_5 = 1.15;
                        // Ratio_Grande_puissance_Th_Nom_5 (0.95) gives absorbed-power column 0
                        // from column 1.
                        double Ratio_Grande_puissance_Th_Nom_5 = 0.95;
                        // Ratio_Grande_puissance_2_5 (1.05) gives absorbed-power column 2 from
                        // column 1.
                        double Ratio_Grande_puissance_2_5 = 1.05;
                        // Ratio_Grande_puissance_3_5 (1.1) gives absorbed-power column 3 from
                        // column 1.
                        double Ratio_Grande_puissance_3_5 = 1.1;

                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        // Only four upstream temperatures, so the matrices are 5 x 4 and no column
                        // 4 exists. The pivot is [3,1].
                        Chauffage.Val_Temp_Amont = new double[] {3.5,8.5,13.5,18.5};
                        // The pivot [3,1] sits at downstream 20 and upstream 8.5 under the loops'
                        // row-by-Val_Temp_Aval indexing.
                        Chauffage.Val_Temp_Aval = new double[] {5,10,15,20,25};
                        InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Chauffage);
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        

                        // Certified pivot is [3,1]. Both matrices must be non-zero there.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                        {
                            if (aRT_Generateur_Thermodynamique.Pabs[3,1] != 0)
                            {
                                // For example, a certified Pabs[3,1] of 0.8 gives Pabs_Nom 800.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 1] * 1000;
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.Performance[3, 1] == 0)
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            // The allowed non-zero cells come from the groundwater / air
                            // temperature sets.
                            int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Air;
                            int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Air;
                            double[] Sys_Temp_Int_Values;
                            double[] Sys_Temp_Ext_Valeurs;

                            Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Nappe_Air(Sys_Temp_Int);
                            Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Nappe_Air(Sys_Temp_Ext);


                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }

                            // The input must be at least 5 x 4 for this copy.
                            for (int k = 0; k < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                }

                            }
                            for (int k = 0; k < Chauffage.Matrice_Performances.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Performances.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                }
                            }
                            // Applied before the fill, so the defaults follow the corrected pivot
                            // [3,1].
                            AppliqueCorrectionSiNonCertifie(Chauffage.Matrice_Performances, aRT_Generateur_Thermodynamique);
                            
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                        {
                            // Non-certified: Val_Pabs becomes the unscaled pivot [3,1] and,
                            // multiplied by 1000, Pabs_Nom.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // For example, Val_Pabs 1.1 gives Pabs_Nom 1100 and an unscaled
                                // pivot of 1.1.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Default COP is 0.8 * 3.5 = 2.8. A declared value is capped at 3.5.
                            if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // For example, Val_Cop 4 gives min(3.2, 3.5) = 3.2.
                                Chauffage.Matrice_Performances[3, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                            }
                            else Chauffage.Matrice_Performances[3, 1] = 0.8 * Pn_th_nom_Default;
                        }
                        // Example: Val_Pabs 1.0 with COP 2.8 gives 2800. It is computed before the
                        // scaling loop.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Chauffage.Matrice_Performances[3, 1] * 1000;

                        // Completes column 1 from [3,1]. Example with 2.8: [0,1] = 3.64, [1,1] =
                        // 3.36, [2,1] = 3.08, [4,1] = 2.52.
                        if (Chauffage.Matrice_Performances[0, 1] == 0)
                        {
                            Chauffage.Matrice_Performances[0, 1] = Chauffage.Matrice_Performances[3, 1] * Alpha_46;
                        }
                        if (Chauffage.Matrice_Performances[1, 1] == 0)
                        {
                            Chauffage.Matrice_Performances[1, 1] = Chauffage.Matrice_Performances[3, 1] * Alpha_36;
                        }
                        if (Chauffage.Matrice_Performances[2, 1] == 0)
                        {
                            Chauffage.Matrice_Performances[2, 1] = Chauffage.Matrice_Performances[3, 1] * Alpha_16;
                        }
                        if (Chauffage.Matrice_Performances[4, 1] == 0)
                        {
                            // Row 4 is the only row below the pivot and the only one scaled down,
                            // at 0.9.
                            Chauffage.Matrice_Performances[4, 1] = Chauffage.Matrice_Performances[3, 1] * Alpha_26;
                        }
                        // Rows are filled from column 1, and the loop only reaches columns 0, 2
                        // and 3 because the grid has four columns. Example with 2.8: 2.52, 3.08,
                        // 3.36.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // Columns 0, 2 and 3 read column 1 only, so the order of these three
                            // tests does not matter.
                            if (Chauffage.Matrice_Performances[k , 0] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 0] = Chauffage.Matrice_Performances[k, 1] * (Ratio_Petite_puissance_5);
                            }
                            if (Chauffage.Matrice_Performances[k , 2] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 2] = Chauffage.Matrice_Performances[k, 1] * (Ratio_Grande_puissance_5);
                            }
                            if (Chauffage.Matrice_Performances[k , 3] == 0)
                            {
                                // Column 3 is the last column of this four-column grid and takes
                                // the largest row factor, 1.2.
                                Chauffage.Matrice_Performances[k, 3] = Chauffage.Matrice_Performances[k, 1] * (Ratio_petite_puissance_2_5);
                            }
                        }



                        // Absorbed-power column 1 from [3,1]. Example with 1.0: 1.15, 1.1, 1.05,
                        // 0.95.
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_Petite_puissance_Th_Nom_5);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_grande_puissance_5);
                        }

                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_grande_puissance_2_5);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_petite_puissance_grande_puissance_5);
                        }
                        // Row fill from column 1. Example with 1.0: column 0 = 0.95, column 2 =
                        // 1.05, column 3 = 1.1.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // With pivot 1.0, row 0 starts from 1.15, so its columns 0, 2 and 3
                            // become 1.0925, 1.2075 and 1.265.
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Ratio_Grande_puissance_Th_Nom_5);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Ratio_Grande_puissance_2_5);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Ratio_Grande_puissance_3_5);
                            }
                        }
                        // The inner bound is Nb_Temp_Amont (4 here), so only the four existing
                        // columns are scaled.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            for (int l = 0; l < Chauffage.Nb_Temp_Amont; l++)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                            }
                        }
                        break;
                    // Loop-water / water heating is built here like loop-water / air, but over
                    // five columns with the pivot column in the middle, so the rows spread both
                    // left and right of it.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_eau_de_boucle_eau_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 4.0;
                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;

                        // In this case the performance pivot column uses 1.3, 1.2, 1.1 and 0.9,
                        // and the rows use 0.8, 0.9, 1.1 and 1.2 around column 2.
                        double Alpha_17 = 1.1;
                        // Alpha_27 (0.9) sets performance [4,2].
                        double Alpha_27 = 0.9;
                        // Alpha_37 (1.2) sets performance [1,2].
                        double Alpha_37 = 1.2;
                        // Alpha_47 (1.3) sets performance [0,2].
                        double Alpha_47 = 1.3;
                        // Ratio_Petite_puissance_6 (0.9) gives performance column 1 from column 2.
                        double Ratio_Petite_puissance_6 = 0.9;
                        // Ratio_Grande_puissance_6 (1.1) gives performance column 3 from column 2.
                        // Ratio_grande_puissance_6 below differs only in case and is 0.95.
                        double Ratio_Grande_puissance_6 = 1.1;
                        // Ratio_petite_puissance_2_6 (0.8) gives performance column 0 from column
                        // 2.
                        double Ratio_petite_puissance_2_6 = 0.8;
                        // Ratio_grande_puissance_2_6 (1.2) gives performance column 4 from column
                        // 2.
                        double Ratio_grande_puissance_2_6 = 1.2;
                        // Ratio_petite_puissance_grande_puissance_6 (1.05) sets absorbed-power
                        // [2,2].
                        double Ratio_petite_puissance_grande_puissance_6 = 1.05;
                        // Ratio_grande_puissance_6 (0.95) sets absorbed-power [4,2].
                        double Ratio_grande_puissance_6 = 0.95;
                        // Ratio_Petite_puissance_Th_Nom_6 (1.1) sets absorbed-power [1,2].
                        double Ratio_Petite_puissance_Th_Nom_6 = 1.1;
                        // Ratio_Grande_puissance_Th_Nom_6 (1.15) sets absorbed-power [0,2].
                        double Ratio_Grande_puissance_Th_Nom_6 = 1.15;
                        // Ratio_Grande_puissance_2_6 (0.95) gives absorbed-power column 1 from
                        // column 2.
                        double Ratio_Grande_puissance_2_6 = 0.95;
                        // Ratio_Grande_puissance_3_6 (1.05) gives absorbed-power column 3 from
                        // column 2.
                        double Ratio_Grande_puissance_3_6 = 1.05;
                        // Ratio_grande_puissance_2_2_6 (0.9) gives absorbed-power column 0 from
                        // column 2.
                        double Ratio_grande_puissance_2_2_6 = 0.9;
                        // Ratio_Cop_Nom_Car_6 (1.1) gives absorbed-power column 4 from column 2.
                        double Ratio_Cop_Nom_Car_6 = 1.1;

                        // 5 x 5 grid with the pivot at [3,2], the middle upstream temperature
                        // column.
                        Chauffage.Val_Temp_Amont = new double[] {8.5,13.5,18.5,23.5,28.5};
                        // The pivot [3,2] sits at downstream 20 and upstream 18.5 under the loops'
                        // row-by-Val_Temp_Aval indexing.
                        Chauffage.Val_Temp_Aval = new double[] {5,10,15,20,25};
                        InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Chauffage);
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // Id_Groupe is copied only in this case.
                        Chauffage.Id_Groupe = aRT_Generateur_Thermodynamique.Id_Groupe;
                       

                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                        {
                            // Certified pivot is [3,2]. A zero absorbed-power value is rejected
                            // before it can feed Pabs_Nom.
                            if (aRT_Generateur_Thermodynamique.Pabs[3,2] != 0)
                            {
                                // For example, a certified Pabs[3,2] of 1.3 gives Pabs_Nom 1300.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 2] * 1000;
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.Performance[3, 2] == 0)
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            // The allowed non-zero cells come from the loop-water / air
                            // temperature sets.
                            int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Boucle_Air;
                            // These two enum casts select the temperature sets that decide which
                            // input cells may be non-zero.
                            int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Boucle_Air;
                            double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Boucle_Air(Sys_Temp_Int);
                            double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Boucle_Air(Sys_Temp_Ext);


                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }

                            for (int k = 0; k < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                }

                            }
                            for (int k = 0; k < Chauffage.Matrice_Performances.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Performances.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                }
                            }
                            // Runs before the fill, so every derived cell follows the corrected
                            // pivot [3,2].
                            AppliqueCorrectionSiNonCertifie(Chauffage.Matrice_Performances, aRT_Generateur_Thermodynamique);
                            
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                        {
                            // Non-certified: Val_Pabs becomes the unscaled pivot [3,2] and,
                            // multiplied by 1000, Pabs_Nom.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // For example, Val_Pabs 1.0 gives Pabs_Nom 1000 and, after the
                                // final scaling, a matrix pivot of 1000.
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                
                            }
                            else
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Default COP is 0.8 * 4.0 = 3.2. A declared value is capped at 4.0,
                            // so Val_Cop 6 gives min(4.8, 4.0) = 4.0.
                            if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // For example, Val_Cop 4.5 gives min(3.6, 4.0) = 3.6.
                                Chauffage.Matrice_Performances[3, 2] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                            }
                            else Chauffage.Matrice_Performances[3, 2] = 0.8 * Pn_th_nom_Default;
                        }
                        // Example: 1.0 * 3.2 * 1000 = 3200, taken before the scaling loop.
                        Chauffage.Pn_Gen = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3 , 2] * Chauffage.Matrice_Performances[3 , 2] * 1000;
                        // Completes column 2 from [3,2]. Example with 3.2: [0,2] = 4.16, [1,2] =
                        // 3.84, [2,2] = 3.52, [4,2] = 2.88.
                        if (Chauffage.Matrice_Performances[0, 2] == 0)
                        {
                            Chauffage.Matrice_Performances[0, 2] = Chauffage.Matrice_Performances[3, 2] * (Alpha_47);
                        }
                        if (Chauffage.Matrice_Performances[1, 2] == 0)
                        {
                            Chauffage.Matrice_Performances[1, 2] = Chauffage.Matrice_Performances[3, 2] * (Alpha_37);
                        }
                        if (Chauffage.Matrice_Performances[2, 2] == 0)
                        {
                            Chauffage.Matrice_Performances[2, 2] = Chauffage.Matrice_Performances[3, 2] * (Alpha_17);
                        }
                        if (Chauffage.Matrice_Performances[4, 2] == 0)
                        {
                            Chauffage.Matrice_Performances[4, 2] = Chauffage.Matrice_Performances[3, 2] * (Alpha_27);
                        }
                        // Row fill from column 2. Example with 3.2: columns 0, 1, 3 and 4 become
                        // 2.56, 2.88, 3.52 and 3.84.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // Every test in this loop reads column 2 only, so the order of the
                            // four tests does not matter.
                            if (Chauffage.Matrice_Performances[k, 0] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 0] = Chauffage.Matrice_Performances[k, 2] * (Ratio_petite_puissance_2_6);
                            }
                            if (Chauffage.Matrice_Performances[k, 1] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 1] = Chauffage.Matrice_Performances[k, 2] * (Ratio_Petite_puissance_6);
                            }
                            if (Chauffage.Matrice_Performances[k, 3] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 3] = Chauffage.Matrice_Performances[k, 2] * (Ratio_Grande_puissance_6);
                            }
                            if (Chauffage.Matrice_Performances[k, 4] == 0)
                            {
                                Chauffage.Matrice_Performances[k, 4] = Chauffage.Matrice_Performances[k, 2] * (Ratio_grande_puissance_2_6);
                            }
                        }
                        // Absorbed-power column 2 from [3,2]. Example with 1.0: [0,2] = 1.15,
                        // [1,2] = 1.1, [2,2] = 1.05, [4,2] = 0.95.
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * (Ratio_Grande_puissance_Th_Nom_6);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * (Ratio_Petite_puissance_Th_Nom_6);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * (Ratio_petite_puissance_grande_puissance_6);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * (Ratio_grande_puissance_6);
                        }
                        // Row fill from column 2. Example with 1.0: columns 0, 1, 3 and 4 become
                        // 0.9, 0.95, 1.05 and 1.1.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            // With pivot 1.0, row 0 starts from 1.15, so its column 4 becomes 1.15
                            // * 1.1 = 1.265.
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_grande_puissance_2_2_6);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Grande_puissance_2_6);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Grande_puissance_3_6);
                            }
                            if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Cop_Nom_Car_6);
                            }
                        }
                        // Final multiplication by 1000, after Pn_Gen and every fill.
                        for (int k = 0; k < Chauffage.Nb_Temp_Aval; k++)
                        {
                            for (int l = 0; l < Chauffage.Nb_Temp_Amont; l++)
                            {
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                            }
                        }
                    break;
                    // Ground / water heating hands the whole build to a helper that also returns
                    // Pn_gen and Pabs_Nom, so this method computes neither from the matrices.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_sol_eau_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 3.8;
                        // These two receive the helper's results through ref. They start at 0, so
                        // 0 is stored if the helper leaves them untouched.
                        double Pn_gen = 0;
                        double Pabs_Nom = 0;
                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // Helper-built case that takes the pivot position from the input, through
                        // Points_Pivot_Position, rather than a fixed cell. It returns Pn_gen and
                        // Pabs_Nom itself.
                        Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot, Points_Pivot_Position, aRT_Generateur_Thermodynamique.Pabs, ref Pabs_Nom, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Sol_Eau_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Sol_Eau_Ch, aRT_Generateur_Thermodynamique.Performance, ref Tableau_Performance, ref Val_Temp_Amont, ref Val_Temp_Aval, aRT_Generateur_Thermodynamique.COR, ref Tableau_Puissance_Absorbee_Pleine_Charge, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, ref Pn_gen);

                        // Pn_Gen and Pabs_Nom are stored exactly as the helper returned them, with
                        // no factor applied here.
                        Chauffage.Pn_Gen = Pn_gen;
                        Chauffage.Pabs_Nom = Pabs_Nom;
                        // The four ref arrays must all be assigned by the helper, or Clone throws
                        // NullReferenceException.
                        Chauffage.Val_Temp_Amont = (double[]) Val_Temp_Amont.Clone();
                        Chauffage.Val_Temp_Aval = (double[]) Val_Temp_Aval.Clone();
                        Chauffage.Matrice_Performances = (double[,]) Tableau_Performance.Clone();
                        Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                        // The lengths are read from the local arrays, which have the same lengths
                        // as the clones just stored.
                        Chauffage.Nb_Temp_Amont = Val_Temp_Amont.Length;
                        Chauffage.Nb_Temp_Aval = Val_Temp_Aval.Length;
                        break;
                    // Ground / ground heating builds a single-row grid here. It is the only
                    // self-built case whose pivot cell comes from the input's PositionValeurPivot.
                    case E_Systeme_Thermodynamique_Chauffage.PAC_sol_sol_ch:
                        // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                        Pn_th_nom_Default = 3.8;


                        // Alpha_48 and both Ratio values are 1, so the missing absorbed-power
                        // cells take the pivot value unchanged.
                        double Alpha_18 = 0.8;
                        // Alpha_18 (0.8, on the previous line) sets performance [0,0]. Alpha_28
                        // (0.95) sets [0,1], both taken from the pivot cell.
                        double Alpha_28 = 0.95;
                        // Alpha_38 (1.07) sets performance [0,3] from the pivot cell.
                        double Alpha_38 = 1.07;
                        // Alpha_48 (1) sets absorbed-power [0,0].
                        double Alpha_48 = 1;
                        // Ratio_Petite_puissance_7 (1) sets absorbed-power [0,1].
                        double Ratio_Petite_puissance_7 = 1;
                        // Ratio_Grande_puissance_7 (1) sets absorbed-power [0,3].
                        double Ratio_Grande_puissance_7 = 1;

                        Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production;
                        Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;

                        // A single downstream temperature gives a 1 x 4 grid, so every cell is on
                        // row 0. The pivot cell comes from PositionValeurPivot.
                        Chauffage.Val_Temp_Amont = new double[] { -4, 1.5, 4, 6.5};
                        // The scaling loop at the end of this case touches row 0 only, matching
                        // this single downstream value.
                        Chauffage.Val_Temp_Aval = new double[] { 35 };
                        InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Chauffage);
                        Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        

                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                        {
                            // GetValue with the two-element index works only on a two-dimensional
                            // matrix. A pivot position outside the input throws
                            // IndexOutOfRangeException.
                            if (((double) aRT_Generateur_Thermodynamique.Pabs.GetValue(Points_Pivot_Position)) != 0)
                            {
                                // For example, a certified pivot of 0.7 gives Pabs_Nom 700.
                                Chauffage.Pabs_Nom = ((double) aRT_Generateur_Thermodynamique.Pabs.GetValue(Points_Pivot_Position)) * 1000;
                            }
                            else
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (((double) aRT_Generateur_Thermodynamique.Performance.GetValue(Points_Pivot_Position)) == 0)
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            // The allowed non-zero cells come from the ground / ground temperature
                            // sets.
                            int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Sol_Sol_Ch;
                            int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Sol_Sol_Ch;
                            // The ground / ground extractors choose which input cells may be
                            // non-zero, as in the other certified paths.
                            double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Sol_Sol_Ch(Sys_Temp_Int);
                            double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Sol_Sol_Ch(Sys_Temp_Ext);


                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }
                            if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Chauffage.Val_Temp_Aval, Chauffage.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                            {
                                throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                            }

                            // The input must be at least 1 x 4 for this copy.
                            for (int k = 0; k < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                }

                            }
                            for (int k = 0; k < Chauffage.Matrice_Performances.GetLength(0); k++)
                            {
                                for (int l = 0; l < Chauffage.Matrice_Performances.GetLength(1); l++)
                                {
                                    Chauffage.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                }
                            }
                            // Applied before the three fixed-cell fills, so those fills follow the
                            // corrected pivot read through Points_Pivot_Position.
                            AppliqueCorrectionSiNonCertifie(Chauffage.Matrice_Performances, aRT_Generateur_Thermodynamique);
                            
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                        {
                            // Non-certified: Val_Pabs is written at the user-chosen pivot
                            // position, unscaled, and into Pabs_Nom multiplied by 1000.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                Chauffage.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                // SetValue boxes the double and stores it at [PosAval, PosAmont],
                                // the order built at the top of the method.
                                Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(aRT_Generateur_Thermodynamique.Val_Pabs, Points_Pivot_Position);
                                
                            }
                            else
                            {
                                throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Default COP is 0.8 * 3.8 = 3.04. A declared value is capped at 3.8.
                            if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                {
                                    throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                Chauffage.Matrice_Performances.SetValue(Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default), Points_Pivot_Position);
                            }
                            else Chauffage.Matrice_Performances.SetValue(0.8 * Pn_th_nom_Default, Points_Pivot_Position);
                        }
                        // Reads both pivots through the same position array before the scaling
                        // loop. Example: 1.0 * 3.04 * 1000 = 3040.
                        Chauffage.Pn_Gen = ((double) Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Points_Pivot_Position)) * ((double) Chauffage.Matrice_Performances.GetValue(Points_Pivot_Position)) * 1000;
                        // Only columns 0, 1 and 3 receive defaults, each from the pivot cell.
                        // Column 2 keeps whatever it holds. Example with 3.04: [0,1] = 2.888,
                        // [0,0] = 2.432, [0,3] = 3.2528.
                        if (Chauffage.Matrice_Performances[0, 1] == 0)
                        {
                            // Each default reads the pivot through GetValue, so it follows
                            // whichever cell PositionValeurPivot names. In the non-certified path
                            // the pivot is non-zero, so if the pivot is [0,1], [0,0] or [0,3],
                            // that cell keeps the pivot value.
                            Chauffage.Matrice_Performances[0, 1] = ((double) Chauffage.Matrice_Performances.GetValue(Points_Pivot_Position)) * (Alpha_28);
                        }
                        if (Chauffage.Matrice_Performances[0, 0] == 0)
                        {
                            Chauffage.Matrice_Performances[0, 0] = ((double) Chauffage.Matrice_Performances.GetValue(Points_Pivot_Position)) * (Alpha_18);
                        }
                        if (Chauffage.Matrice_Performances[0, 3] == 0)
                        {
                            Chauffage.Matrice_Performances[0, 3] = ((double) Chauffage.Matrice_Performances.GetValue(Points_Pivot_Position)) * (Alpha_38);
                        }
                        // With all ratios at 1, each missing absorbed-power cell in columns 0, 1
                        // and 3 copies the pivot.
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = ((double) Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Points_Pivot_Position)) * (Ratio_Petite_puissance_7);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = ((double) Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Points_Pivot_Position)) * (Alpha_48);
                        }
                        if (Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        {
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = ((double) Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(Points_Pivot_Position)) * (Ratio_Grande_puissance_7);
                        }

                        // Only row 0 exists, so only it is scaled, across Nb_Temp_Amont columns.
                        for (int k = 0; k < Chauffage.Nb_Temp_Amont; k++)
                        {
                            // The row is fixed at 0 and k runs over Nb_Temp_Amont, so here k
                            // indexes columns, 4 of them.
                            Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, k] = Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, k] * 1000;
                        }                        
                    break;
                    default:
                        // Reached for every heating system type without its own case.
                        throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);

                }

                // Assigned again after every call that received the record, so the returned value
                // is the input's.
                Chauffage.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // Returned as the base COMETH_Data_Generateur type, with the heating subtype only
                // as its runtime type.
                return Chauffage;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Specialise_ECS)
            {
                // The hot-water record follows the same order as the heating one: identity first,
                // then the shared copy, then one system-type branch.
                COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS Ecs = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS();
                Ecs.Index = aRT_Generateur_Thermodynamique.Index;
                Ecs.Name = aRT_Generateur_Thermodynamique.Name;
                Ecs.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // These receivers are declared again because the heating branch's locals are out
                // of scope in this branch.
                double[] Val_Temp_Amont = null;
                double[] Val_Temp_Aval = null;
                double[,] Tableau_Performance = null;
                double[,] Tableau_Puissance_Absorbee_Pleine_Charge = null;

                // As for heating, the shared algorithm data is copied before the type-specific
                // fields below overwrite any of them.
                Copy_Generateur_Thermodynamique_Algo_RT(aRT_Generateur_Thermodynamique, Ecs);

                // The hot-water types use an if / else chain. An unmatched type falls through to
                // the throw at the end.
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.PAC_air_ext_eau_ecs)
                {
                    // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                    Pn_th_nom_Default = 2.7;
                    // Every hot-water case sets Production_ECS and water as the downstream fluid.
                    Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_ECS;
                    Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    // Hot-water cases copy the same two bounds as heating, Theta_Max_Av and
                    // Theta_Min_Am.
                    Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                    // Helper-built hot-water case. The pivot read below is [4,2].
                    Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Ecs, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Ecs);
                    // The helper must assign all four ref arrays, or Clone throws
                    // NullReferenceException.
                    Ecs.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                    Ecs.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                    Ecs.Matrice_Performances = (double[,])Tableau_Performance.Clone();
                    Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                    Ecs.Nb_Temp_Amont = Ecs.Val_Temp_Amont.Length;
                    Ecs.Nb_Temp_Aval = Ecs.Val_Temp_Aval.Length;
                    // Pabs_Nom and Pn_Gen come directly from the helper's matrices at [4,2], with
                    // no factor of 1000 added here.
                    Ecs.Pabs_Nom = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];
                    // For example, helper cells of 1000 and 2.5 at [4,2] give Pn_Gen 2500.
                    Ecs.Pn_Gen = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Ecs.Matrice_Performances[4, 2];
                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.PAC_air_extrait_eau_ecs)
                {
                    // Extracted-air / water hot water builds a 7 x 6 grid here around the pivot
                    // [4,3]. Four rows lie above the pivot and two below, so column 3 takes four
                    // factors above 1 and two below.
                    Pn_th_nom_Default = 3.2;
                    // Alpha_69, 79, 99 and 119 and Alpha_89 and 109 spread the pivot down column
                    // 3. Alpha_19, 29, 39, 49 and 59 spread each row. The Ratio values do the same
                    // for absorbed power.
                    double Alpha_19 = 0.9;
                    // Alpha_19 (0.9, on the previous line) gives performance column 2. Alpha_29
                    // (1.1) gives column 4, both from column 3.
                    double Alpha_29 = 1.1;
                    // Alpha_39 (0.8) gives performance column 1 from column 3.
                    double Alpha_39 = 0.8;
                    // Alpha_49 (1.2) gives performance column 5 from column 3.
                    double Alpha_49 = 1.2;
                    // Alpha_59 (0.7) gives performance column 0 from column 3.
                    double Alpha_59 = 0.7;
                    // Alpha_69 (1.2) sets performance [3,3].
                    double Alpha_69 = 1.2;
                    // Alpha_79 (1.4) sets performance [2,3].
                    double Alpha_79 = 1.4;
                    // Alpha_89 (0.8) sets performance [5,3].
                    double Alpha_89 = 0.8;
                    // Alpha_99 (1.6) sets performance [1,3].
                    double Alpha_99 = 1.6;
                    // Alpha_109 (0.6) sets performance [6,3].
                    double Alpha_109 = 0.6;
                    // Alpha_119 (1.8) sets performance [0,3].
                    double Alpha_119 = 1.8;
                    // Ratio_Petite_puissance_8 (1.1) sets absorbed-power [3,3].
                    double Ratio_Petite_puissance_8 = 1.1;
                    // Ratio_Grande_puissance_8 (1.2) sets absorbed-power [2,3].
                    // Ratio_grande_puissance_8 below differs only in case and is 1.4.
                    double Ratio_Grande_puissance_8 = 1.2;
                    // Ratio_petite_puissance_2_8 (0.9) sets absorbed-power [5,3].
                    double Ratio_petite_puissance_2_8 = 0.9;
                    // Ratio_grande_puissance_2_8 (1.3) sets absorbed-power [1,3].
                    // Ratio_Grande_puissance_2_8 (0.9) is a separate variable for column 1.
                    double Ratio_grande_puissance_2_8 = 1.3;
                    // Ratio_petite_puissance_grande_puissance_8 (0.8) sets absorbed-power [6,3].
                    double Ratio_petite_puissance_grande_puissance_8 = 0.8;
                    // Ratio_grande_puissance_8 (1.4) sets absorbed-power [0,3].
                    double Ratio_grande_puissance_8 = 1.4;
                    // Ratio_Petite_puissance_Th_Nom_8 (0.95) gives absorbed-power column 2 from
                    // column 3.
                    double Ratio_Petite_puissance_Th_Nom_8 = 0.95;
                    // Ratio_Grande_puissance_Th_Nom_8 (1.05) gives absorbed-power column 4 from
                    // column 3.
                    double Ratio_Grande_puissance_Th_Nom_8 = 1.05;
                    // Ratio_Grande_puissance_2_8 (0.9) gives absorbed-power column 1 from column
                    // 3.
                    double Ratio_Grande_puissance_2_8 = 0.9;
                    // Ratio_Grande_puissance_3_8 (1.1) gives absorbed-power column 5 from column
                    // 3.
                    double Ratio_Grande_puissance_3_8 = 1.1;
                    // Ratio_grande_puissance_2_2_8 (0.85) gives absorbed-power column 0 from
                    // column 3.
                    double Ratio_grande_puissance_2_2_8 = 0.85;

                    Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_ECS;
                    Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    // Six upstream and seven downstream temperatures give 7 x 6 matrices with the
                    // pivot at [4,3].
                    Ecs.Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
                    // The pivot [4,3] sits at downstream 45 and upstream 20 under the loops'
                    // row-by-Val_Temp_Aval indexing.
                    Ecs.Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                    InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Ecs);
                    Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                    if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                    {
                        // Certified pivot [4,3]. Both matrices must be non-zero there.
                        if (aRT_Generateur_Thermodynamique.Pabs[4, 3] != 0)
                        {
                            // For example, a certified Pabs[4,3] of 0.6 gives Pabs_Nom 600.
                            Ecs.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[4, 3] * 1000;
                        }
                        else
                        {
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                        }
                        if (aRT_Generateur_Thermodynamique.Performance[4, 3] == 0)
                        {
                            throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                        }

                        // The allowed non-zero cells come from the extracted-air / water hot-water
                        // temperature sets.
                        int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Eau_Ecs;
                        // These two enum casts select the extracted-air / water hot-water sets
                        // that decide which input cells may be non-zero.
                        int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Eau_Ecs;

                        double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Eau_Ecs(Sys_Temp_Int);
                        double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Eau_Ecs(Sys_Temp_Ext);


                        if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Ecs.Val_Temp_Aval, Ecs.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                        {
                            throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        }
                        if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Ecs.Val_Temp_Aval, Ecs.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                        {
                            throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        }
                        if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Ecs.Val_Temp_Aval, Ecs.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                        {
                            throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        }

                        // The input must be at least 7 x 6 for this copy.
                        for (int k = 0; k < Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                        {
                            for (int l = 0; l < Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                            {
                                Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                            }

                        }
                        for (int k = 0; k < Ecs.Matrice_Performances.GetLength(0); k++)
                        {
                            for (int l = 0; l < Ecs.Matrice_Performances.GetLength(1); l++)
                            {
                                Ecs.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                            }
                        }
                        // Applied before the fill, so the derived cells follow the corrected pivot
                        // [4,3].
                        AppliqueCorrectionSiNonCertifie(Ecs.Matrice_Performances, aRT_Generateur_Thermodynamique);
                        
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                    {
                        // Non-certified: Val_Pabs becomes the unscaled pivot [4,3] and, multiplied
                        // by 1000, Pabs_Nom.
                        if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                        {
                            // For example, Val_Pabs 2.0 gives Pabs_Nom 2000, and the final loop
                            // turns the matrix pivot into the same 2000.
                            Ecs.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                        }
                        else
                        {
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                        }
                        // Default COP is 0.8 * 3.2 = 2.56. A declared value is capped at 3.2.
                        if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // For example, Val_Cop 3.5 gives min(2.8, 3.2) = 2.8.
                            Ecs.Matrice_Performances[4, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                        }
                        else Ecs.Matrice_Performances[4, 3] = 0.8 * Pn_th_nom_Default;
                    }
                    // Example: 1.0 * 2.56 * 1000 = 2560, taken before the scaling loop.
                    Ecs.Pn_Gen = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Ecs.Matrice_Performances[4, 3] * 1000;
                    // Completes column 3 around row 4. Example with 2.56: rows 0 to 3 become
                    // 4.608, 4.096, 3.584 and 3.072, and rows 5 and 6 become 2.048 and 1.536.
                    if (Ecs.Matrice_Performances[0, 3] == 0)
                    {
                        Ecs.Matrice_Performances[0, 3] = Ecs.Matrice_Performances[4, 3] * (Alpha_119);
                    }
                    if (Ecs.Matrice_Performances[1, 3] == 0)
                    {
                        Ecs.Matrice_Performances[1, 3] = Ecs.Matrice_Performances[4, 3] * (Alpha_99);
                    }
                    if (Ecs.Matrice_Performances[2, 3] == 0)
                    {
                        Ecs.Matrice_Performances[2, 3] = Ecs.Matrice_Performances[4, 3] * (Alpha_79);
                    }
                    if (Ecs.Matrice_Performances[3, 3] == 0)
                    {
                        Ecs.Matrice_Performances[3, 3] = Ecs.Matrice_Performances[4, 3] * (Alpha_69);
                    }
                    if (Ecs.Matrice_Performances[5, 3] == 0)
                    {
                        Ecs.Matrice_Performances[5, 3] = Ecs.Matrice_Performances[4, 3] * (Alpha_89);
                    }
                    if (Ecs.Matrice_Performances[6, 3] == 0)
                    {
                        // Row 6, the last downstream value, takes the smallest factor in the
                        // column, 0.6.
                        Ecs.Matrice_Performances[6, 3] = Ecs.Matrice_Performances[4, 3] * (Alpha_109);
                    }
                    // Row fill from column 3. Example with 2.56: columns 0, 1, 2, 4 and 5 become
                    // 1.792, 2.048, 2.304, 2.816 and 3.072.
                    for (int k = 0; k < Ecs.Nb_Temp_Aval; k++)
                    {
                        // Every test reads column 3 only, so these five tests can run in any
                        // order.
                        if (Ecs.Matrice_Performances[k, 0] == 0)
                        {
                            Ecs.Matrice_Performances[k, 0] = Ecs.Matrice_Performances[k, 3] * (Alpha_59);
                        }
                        if (Ecs.Matrice_Performances[k, 1] == 0)
                        {
                            Ecs.Matrice_Performances[k, 1] = Ecs.Matrice_Performances[k, 3] * (Alpha_39);
                        }
                        if (Ecs.Matrice_Performances[k, 2] == 0)
                        {
                            Ecs.Matrice_Performances[k, 2] = Ecs.Matrice_Performances[k, 3] * (Alpha_19);
                        }
                        if (Ecs.Matrice_Performances[k, 4] == 0)
                        {
                            Ecs.Matrice_Performances[k, 4] = Ecs.Matrice_Performances[k, 3] * (Alpha_29);
                        }
                        if (Ecs.Matrice_Performances[k, 5] == 0)
                        {
                            Ecs.Matrice_Performances[k, 5] = Ecs.Matrice_Performances[k, 3] * (Alpha_49);
                        }
                    }
                    // Absorbed-power column 3 around row 4. Example with 1.0: rows 0 to 3 become
                    // 1.4, 1.3, 1.2 and 1.1, and rows 5 and 6 become 0.9 and 0.8.
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * (Ratio_grande_puissance_8);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * (Ratio_grande_puissance_2_8);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * (Ratio_Grande_puissance_8);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * (Ratio_Petite_puissance_8);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * (Ratio_petite_puissance_2_8);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * (Ratio_petite_puissance_grande_puissance_8);
                    }
                    // Row fill from column 3. Example with 1.0: columns 0, 1, 2, 4 and 5 become
                    // 0.85, 0.9, 0.95, 1.05 and 1.1.
                    for (int k = 0; k < Ecs.Nb_Temp_Aval; k++)
                    {
                        // With pivot 1.0, row 0 starts from 1.4, so its column 0 becomes 1.4 *
                        // 0.85 = 1.19 and its column 5 becomes 1.4 * 1.1 = 1.54.
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_grande_puissance_2_2_8);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_2_8);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Petite_puissance_Th_Nom_8);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_Th_Nom_8);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 5] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 5] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_3_8);
                        }
                    }
                    // Scales all 7 x 6 cells by 1000, after Pn_Gen and all fills.
                    for (int k = 0; k < Ecs.Nb_Temp_Aval; k++)
                    {
                        // Nb_Temp_Amont is 6 here, so the inner loop reaches column 5.
                        for (int l = 0; l < Ecs.Nb_Temp_Amont; l++)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                        }
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.PAC_air_ambiant_eau_ecs)
                {
                    // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                    Pn_th_nom_Default = 3.1;

                    // The pivot for this case is column 2, so the column ratios apply to columns
                    // 0, 1, 3, 4 and 5 around it.
                    double Alpha_110= 1.1;
                    // Alpha_110 (1.1, on the previous line) gives performance column 3. Alpha_210
                    // (0.9) gives column 1, both from column 2.
                    double Alpha_210 = 0.9;
                    // Alpha_310 (1.2) gives performance column 4 from column 2.
                    double Alpha_310 = 1.2;
                    // Alpha_410 (1.3) gives performance column 5 from column 2.
                    double Alpha_410 = 1.3;
                    // Alpha_510 (0.8) gives performance column 0 from column 2.
                    double Alpha_510 = 0.8;
                    // Alpha_610 (1.2) sets performance [3,2].
                    double Alpha_610 = 1.2;
                    // Alpha_710 (1.4) sets performance [2,2].
                    double Alpha_710 = 1.4;
                    // Alpha_810 (0.8) sets performance [5,2].
                    double Alpha_810 = 0.8;
                    // Alpha_910 (1.6) sets performance [1,2].
                    double Alpha_910 = 1.6;
                    // Alpha_1010 (0.6) sets performance [6,2].
                    double Alpha_1010 = 0.6;
                    // Alpha_1110 (1.8) sets performance [0,2].
                    double Alpha_1110 = 1.8;
                    // Ratio_Petite_puissance_9 (1.1) sets absorbed-power [3,2].
                    double Ratio_Petite_puissance_9 = 1.1;
                    // Ratio_Grande_puissance_9 (1.2) sets absorbed-power [2,2].
                    double Ratio_Grande_puissance_9 = 1.2;
                    // Ratio_petite_puissance_2_9 (0.9) sets absorbed-power [5,2].
                    double Ratio_petite_puissance_2_9 = 0.9;
                    // Ratio_grande_puissance_2_9 (1.3) sets absorbed-power [1,2].
                    double Ratio_grande_puissance_2_9 = 1.3;
                    // Ratio_petite_puissance_grande_puissance_9 (0.8) sets absorbed-power [6,2].
                    double Ratio_petite_puissance_grande_puissance_9 = 0.8;
                    // Ratio_grande_puissance_9 (1.4) sets absorbed-power [0,2].
                    double Ratio_grande_puissance_9 = 1.4;
                    // Ratio_Petite_puissance_Th_Nom_9 (1.05) gives absorbed-power column 3 from
                    // column 2.
                    double Ratio_Petite_puissance_Th_Nom_9 = 1.05;
                    // Ratio_Grande_puissance_Th_Nom_9 (0.95) gives absorbed-power column 1 from
                    // column 2.
                    double Ratio_Grande_puissance_Th_Nom_9 = 0.95;
                    // Ratio_Grande_puissance_2_9 (1.1) gives absorbed-power column 4 from column
                    // 2.
                    double Ratio_Grande_puissance_2_9 = 1.1;
                    // Ratio_Grande_puissance_3_9 (1.15) gives absorbed-power column 5 from column
                    // 2.
                    double Ratio_Grande_puissance_3_9 = 1.15;
                    // Ratio_grande_puissance_2_2_9 (0.9) gives absorbed-power column 0 from column
                    // 2.
                    double Ratio_grande_puissance_2_2_9 = 0.9;

                    Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_ECS;
                    Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;

                    // Same 7 x 6 grid as the extracted-air case, but the pivot is [4,2].
                    Ecs.Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
                    // The pivot [4,2] sits at downstream 45 and upstream 15 under the loops'
                    // row-by-Val_Temp_Aval indexing.
                    Ecs.Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
                    InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Ecs);
                    Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                    if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                    {
                        // Certified pivot [4,2]. Both matrices must be non-zero there.
                        if (aRT_Generateur_Thermodynamique.Pabs[4, 2] != 0)
                        {
                            // For example, a certified Pabs[4,2] of 0.5 gives Pabs_Nom 500.
                            Ecs.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[4, 2] * 1000;
                        }
                        else
                        {
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                        }
                        if (aRT_Generateur_Thermodynamique.Performance[4, 2] == 0)
                        {
                            throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                        }

                        // The allowed non-zero cells come from the ambient-air / water hot-water
                        // temperature sets.
                        int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Ambiant_Eau_Ecs;
                        // These two enum casts select the ambient-air / water hot-water sets that
                        // decide which input cells may be non-zero.
                        int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Ambiant_Eau_Ecs;
                        double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Ambiant_Eau_Ecs(Sys_Temp_Int);
                        double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Ambiant_Eau_Ecs(Sys_Temp_Ext);


                        if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Ecs.Val_Temp_Aval, Ecs.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                        {
                            throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        }
                        if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Ecs.Val_Temp_Aval, Ecs.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                        {
                            throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        }
                        if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Ecs.Val_Temp_Aval, Ecs.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                        {
                            throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        }

                        for (int k = 0; k < Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                        {
                            for (int l = 0; l < Ecs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                            {
                                Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                            }

                        }
                        for (int k = 0; k < Ecs.Matrice_Performances.GetLength(0); k++)
                        {
                            for (int l = 0; l < Ecs.Matrice_Performances.GetLength(1); l++)
                            {
                                Ecs.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                            }
                        }
                        // Applied before the fill, so the derived cells follow the corrected pivot
                        // [4,2].
                        AppliqueCorrectionSiNonCertifie(Ecs.Matrice_Performances, aRT_Generateur_Thermodynamique);
                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                    {
                        // Non-certified: Val_Pabs becomes the unscaled pivot [4,2] and, multiplied
                        // by 1000, Pabs_Nom.
                        if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                        {
                            // For example, Val_Pabs 0.75 gives Pabs_Nom 750 and an unscaled pivot
                            // of 0.75.
                            Ecs.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = aRT_Generateur_Thermodynamique.Val_Pabs;
                        }
                        else
                        {
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                        }
                        // Default COP is 0.8 * 3.1 = 2.48. A declared value is capped at 3.1.
                        if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                            {
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // For example, Val_Cop 3 gives min(2.4, 3.1) = 2.4.
                            Ecs.Matrice_Performances[4, 2] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                        }
                        else Ecs.Matrice_Performances[4, 2] = 0.8 * Pn_th_nom_Default;
                    }
                    // Example: 1.0 * 2.48 * 1000 = 2480, taken before the scaling loop.
                    Ecs.Pn_Gen = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Ecs.Matrice_Performances[4, 2] * 1000;
                    // Completes column 2 around row 4. Example with 2.48: rows 0 to 3 become
                    // 4.464, 3.968, 3.472 and 2.976, and rows 5 and 6 become 1.984 and 1.488.
                    if (Ecs.Matrice_Performances[0, 2] == 0)
                    {
                        // The column factors match the extracted-air hot-water case row for row.
                        // Only the pivot column differs.
                        Ecs.Matrice_Performances[0, 2] = Ecs.Matrice_Performances[4, 2] * (Alpha_1110);
                    }
                    if (Ecs.Matrice_Performances[1, 2] == 0)
                    {
                        Ecs.Matrice_Performances[1, 2] = Ecs.Matrice_Performances[4, 2] * (Alpha_910);
                    }
                    if (Ecs.Matrice_Performances[2, 2] == 0)
                    {
                        Ecs.Matrice_Performances[2, 2] = Ecs.Matrice_Performances[4, 2] * (Alpha_710);
                    }
                    if (Ecs.Matrice_Performances[3, 2] == 0)
                    {
                        Ecs.Matrice_Performances[3, 2] = Ecs.Matrice_Performances[4, 2] * (Alpha_610);
                    }
                    if (Ecs.Matrice_Performances[5, 2] == 0)
                    {
                        Ecs.Matrice_Performances[5, 2] = Ecs.Matrice_Performances[4, 2] * (Alpha_810);
                    }
                    if (Ecs.Matrice_Performances[6, 2] == 0)
                    {
                        Ecs.Matrice_Performances[6, 2] = Ecs.Matrice_Performances[4, 2] * (Alpha_1010);
                    }
                    // Row fill from column 2. Example with 2.48: columns 0, 1, 3, 4 and 5 become
                    // 1.984, 2.232, 2.728, 2.976 and 3.224.
                    for (int k = 0; k < Ecs.Nb_Temp_Aval; k++)
                    {
                        // Columns 0 and 1, left of the pivot column, take 0.8 and 0.9. Columns 3
                        // to 5 take 1.1, 1.2 and 1.3.
                        if (Ecs.Matrice_Performances[k, 0] == 0)
                        {
                            Ecs.Matrice_Performances[k, 0] = Ecs.Matrice_Performances[k, 2] * (Alpha_510);
                        }
                        if (Ecs.Matrice_Performances[k, 1] == 0)
                        {
                            Ecs.Matrice_Performances[k, 1] = Ecs.Matrice_Performances[k, 2] * (Alpha_210);
                        }
                        if (Ecs.Matrice_Performances[k, 3] == 0)
                        {
                            Ecs.Matrice_Performances[k, 3] = Ecs.Matrice_Performances[k, 2] * (Alpha_110);
                        }
                        if (Ecs.Matrice_Performances[k, 4] == 0)
                        {
                            Ecs.Matrice_Performances[k, 4] = Ecs.Matrice_Performances[k, 2] * (Alpha_310);
                        }
                        if (Ecs.Matrice_Performances[k, 5] == 0)
                        {
                            Ecs.Matrice_Performances[k, 5] = Ecs.Matrice_Performances[k, 2] * (Alpha_410);
                        }
                    }
                    // Absorbed-power column 2 around row 4. Example with 1.0: rows 0 to 3 become
                    // 1.4, 1.3, 1.2 and 1.1, and rows 5 and 6 become 0.9 and 0.8.
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * (Ratio_grande_puissance_9);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * (Ratio_grande_puissance_2_9);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * (Ratio_Grande_puissance_9);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * (Ratio_Petite_puissance_9);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * (Ratio_petite_puissance_2_9);
                    }
                    if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0)
                    {
                        Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * (Ratio_petite_puissance_grande_puissance_9);
                    }
                    // Row fill from column 2. Example with 1.0: columns 0, 1, 3, 4 and 5 become
                    // 0.9, 0.95, 1.05, 1.1 and 1.15.
                    for (int k = 0; k < Ecs.Nb_Temp_Aval; k++)
                    {
                        // With pivot 1.0, row 6 starts from 0.8, so its columns 0 and 5 become
                        // 0.72 and 0.92.
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_grande_puissance_2_2_9);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Grande_puissance_Th_Nom_9);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Petite_puissance_Th_Nom_9);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Grande_puissance_2_9);
                        }
                        if (Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 5] == 0)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 5] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] * (Ratio_Grande_puissance_3_9);
                        }
                    }
                    // Final multiplication by 1000 over the whole 7 x 6 matrix.
                    for (int k = 0; k < Ecs.Nb_Temp_Aval; k++)
                    {
                        for (int l = 0; l < Ecs.Nb_Temp_Amont; l++)
                        {
                            Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                        }
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.PAC_eau_de_nap_eau_ecs)
                {
                    Pn_th_nom_Default = 3.7;
                    Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_ECS;
                    Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                    // Helper-built hot-water case. The pivot read below is [4,1].
                    Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ecs(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Eau_Ecs, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Eau_Ecs);
                    Ecs.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                    Ecs.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                    Ecs.Matrice_Performances = (double[,])Tableau_Performance.Clone();
                    Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                    Ecs.Nb_Temp_Amont = Ecs.Val_Temp_Amont.Length;
                    Ecs.Nb_Temp_Aval = Ecs.Val_Temp_Aval.Length;
                    // Taken as the helper returned them, with no factor of 1000 added here.
                    Ecs.Pabs_Nom = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                    // For example, helper cells of 900 and 3.0 at [4,1] give Pn_Gen 2700.
                    Ecs.Pn_Gen = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ecs.Matrice_Performances[4, 1];
                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.PAC_eau_glycolee_eau_ecs)
                {
                    // Glycol-water / water hot water is helper-built, with 2.8 as the default
                    // value handed to the helper.
                    Pn_th_nom_Default = 2.8;
                    Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_ECS;
                    Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                    // This helper takes no temperature-set enums, unlike the other helper-built
                    // cases.
                    Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ecs(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge);
                    Ecs.Val_Temp_Amont = (double[]) Val_Temp_Amont.Clone();
                    Ecs.Val_Temp_Aval = (double[]) Val_Temp_Aval.Clone();
                    Ecs.Matrice_Performances = (double[,]) Tableau_Performance.Clone();
                    Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                    Ecs.Nb_Temp_Amont = Ecs.Val_Temp_Amont.Length;
                    Ecs.Nb_Temp_Aval = Ecs.Val_Temp_Aval.Length;
                    // Same pivot [4,1] as the groundwater hot-water case.
                    Ecs.Pabs_Nom = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                    Ecs.Pn_Gen = Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Ecs.Matrice_Performances[4, 1];
                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.PAC_sol_eau_ecs)
                {
                    // Ground / water hot water hands 3 to its helper as Pn_th_nom_Default, along
                    // with the pivot position array.
                    Pn_th_nom_Default = 3;
                    // Receive the helper's results through ref. They start at 0, so 0 is stored if
                    // the helper leaves them untouched.
                    double Pn_gen = 0;
                    double Pabs_Nom = 0;
                    Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_ECS;
                    Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                    // The pivot position comes from the input through Points_Pivot_Position, as in
                    // the ground / water heating case.
                    Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ecs(aRT_Generateur_Thermodynamique.Name, (int) aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_Val_Pivot, Points_Pivot_Position, aRT_Generateur_Thermodynamique.Pabs, ref Pabs_Nom, (int) aRT_Generateur_Thermodynamique.Theta_Aval_Sol_Eau_Ecs, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Sol_Eau_Ecs, aRT_Generateur_Thermodynamique.Performance, ref Tableau_Performance, ref Val_Temp_Amont, ref Val_Temp_Aval, aRT_Generateur_Thermodynamique.COR, ref Tableau_Puissance_Absorbee_Pleine_Charge, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, ref Pn_gen);
                    Ecs.Val_Temp_Amont = (double[]) Val_Temp_Amont.Clone();
                    Ecs.Val_Temp_Aval = (double[]) Val_Temp_Aval.Clone();
                    Ecs.Matrice_Performances = (double[,]) Tableau_Performance.Clone();
                    Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,]) Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                    Ecs.Nb_Temp_Amont = Ecs.Val_Temp_Amont.Length;
                    Ecs.Nb_Temp_Aval = Ecs.Val_Temp_Aval.Length;
                    // Pabs_Nom and Pn_Gen are set after the clones here, the reverse of the ground
                    // / water heating case. Neither order changes the stored values.
                    Ecs.Pabs_Nom = Pabs_Nom;
                    Ecs.Pn_Gen = Pn_gen;
                }
                else
                {
                    // Reached for every hot-water system type not matched above.
                    throw new InputDataException("Le type de générateur thermodynamique ECS que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }
                // Assigned again after the type branch, as in the heating branch.
                Ecs.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                return Ecs;

            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Specialise_Froid)
                {
                    // The cooling record follows the same order: identity, shared copy, one switch
                    // case, then Id_Parent_Production_Stockage again before the return.
                    COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement Refroidissement = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();
                    Refroidissement.Index = aRT_Generateur_Thermodynamique.Index;
                    Refroidissement.Name = aRT_Generateur_Thermodynamique.Name;
                    Refroidissement.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                    double[] Val_Temp_Amont = null;
                    double[] Val_Temp_Aval = null;
                    double[,] Tableau_Performance = null;
                    double[,] Tableau_Puissance_Absorbee_Pleine_Charge = null;

                    // The shared algorithm data is copied before the cooling-specific fields are
                    // set.
                    Copy_Generateur_Thermodynamique_Algo_RT(aRT_Generateur_Thermodynamique, Refroidissement);
                    // The cooling cases copy Theta_Max_Am and Theta_Min_Av, the opposite bounds to
                    // those copied for heating and hot water.
                    switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr)
                    {
                        case E_Systeme_Thermodynamique_Refroidissement.PAC_air_ext_eau_fr:
                            // 2.5 is handed to the helper as the default value for outdoor-air /
                            // water cooling.
                            Pn_th_nom_Default = 2.5;
                            // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Eau;
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            // Helper-built cooling case. The pivot read below is [1,3].
                            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.COR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Tableau_Performance, ref Tableau_Puissance_Absorbee_Pleine_Charge, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr);
                            // The helper must assign all four ref arrays, or Clone throws
                            // NullReferenceException.
                            Refroidissement.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                            Refroidissement.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                            Refroidissement.Matrice_Performances = (double[,])Tableau_Performance.Clone();
                            Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Tableau_Puissance_Absorbee_Pleine_Charge.Clone();
                            Refroidissement.Nb_Temp_Amont = Refroidissement.Val_Temp_Amont.Length;
                            Refroidissement.Nb_Temp_Aval = Refroidissement.Val_Temp_Aval.Length;
                            // Taken as the helper returned them, with no factor of 1000 added
                            // here.
                            Refroidissement.Pabs_Nom = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                            // For example, helper cells of 1000 and 2.5 at [1,3] give Pn_Gen 2500.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Refroidissement.Matrice_Performances[1, 3];
                            break;
                        // Rejected-air / water cooling builds a 4 x 5 grid here with the pivot in
                        // row 1. Column 3 is filled upward to row 0 and downward to rows 2 and 3.
                        case E_Systeme_Thermodynamique_Refroidissement.PAC_air_rejete_eau_fr:
                            // Valeurs par defauts des matrices et de la puissance thermique utile de la PAC
                            Pn_th_nom_Default = 2.7;
                            // Alpha_112 to Alpha_312 spread the performance pivot down column 3.
                            // Alpha_412 to Alpha_712 spread each row. Alpha_812 to Alpha_1112
                            // spread each absorbed-power row.
                            double Alpha_112 = 0.9;
                            // Alpha_112 (0.9, on the previous line) sets performance [0,3].
                            // Alpha_212 (1.075) sets [2,3].
                            double Alpha_212 = 1.075;
                            // Alpha_312 (1.15) sets performance [3,3].
                            double Alpha_312 = 1.15;
                            // Alpha_412 (1.2) gives performance column 2 from column 3.
                            double Alpha_412 = 1.2;
                            // Alpha_512 (1.4) gives performance column 1 from column 3.
                            double Alpha_512 = 1.4;
                            // Alpha_612 (1.6) gives performance column 0 from column 3.
                            double Alpha_612 = 1.6;
                            // Alpha_712 (0.8) gives performance column 4 from column 3.
                            double Alpha_712 = 0.8;
                            // Alpha_812 (1.1) gives absorbed-power column 2 from column 3.
                            double Alpha_812 = 1.1;
                            // Alpha_912 (1.2) gives absorbed-power column 1 from column 3.
                            double Alpha_912 = 1.2;
                            // Alpha_1012 (1.3) gives absorbed-power column 0 from column 3.
                            double Alpha_1012 = 1.3;
                            // Alpha_1112 (0.9) gives absorbed-power column 4 from column 3.
                            double Alpha_1112 = 0.9;
                            // Ratio_Petite_puissance_10 (0.95) sets absorbed-power [0,3].
                            double Ratio_Petite_puissance_10 = 0.95;
                            // Ratio_Grande_puissance_10 (1.05) sets absorbed-power [2,3].
                            double Ratio_Grande_puissance_10 = 1.05;
                            // Ratio_petite_puissance_2_10 (1.1) sets absorbed-power [3,3].
                            double Ratio_petite_puissance_2_10 = 1.1;


                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Air;
                            // Five upstream and four downstream temperatures give 4 x 5 matrices
                            // with the pivot at [1,3].
                            Refroidissement.Val_Temp_Amont = new double[] { 5,15,25,35,45 };
                            // The pivot [1,3] sits at downstream 27 and upstream 35 under the
                            // loops' row-by-Val_Temp_Aval indexing.
                            Refroidissement.Val_Temp_Aval = new double[] { 22,27,32,37 };
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Refroidissement);
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;   


                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                            {
                                // Certified pivot [1,3]. Both matrices must be non-zero there.
                                if (aRT_Generateur_Thermodynamique.Pabs[1,3] != 0)
                                {
                                    // For example, a certified Pabs[1,3] of 0.9 gives Pabs_Nom
                                    // 900.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                if (aRT_Generateur_Thermodynamique.Performance[1,3] == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }

                                // The allowed non-zero cells come from the outdoor-air /
                                // recycled-air cooling temperature sets.
                                int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
                                // These two enum casts select the outdoor-air / recycled-air
                                // cooling sets that decide which input cells may be non-zero.
                                int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr;
                                double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(Sys_Temp_Int);
                                double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(Sys_Temp_Ext);


                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }

                                // The input must be at least 4 x 5 for this copy.
                                for (int k = 0; k < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                    }

                                }
                                for (int k = 0; k < Refroidissement.Matrice_Performances.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Performances.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                    }
                                }
                                // Applied before the fill, so the derived cells follow the
                                // corrected pivot [1,3].
                                AppliqueCorrectionSiNonCertifie(Refroidissement.Matrice_Performances, aRT_Generateur_Thermodynamique);
                                
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                            {
                                // Non-certified: Val_Pabs becomes the unscaled pivot [1,3] and,
                                // multiplied by 1000, Pabs_Nom.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // For example, Val_Pabs 1.2 gives Pabs_Nom 1200 and an
                                    // unscaled pivot of 1.2.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                    
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Default COP is 0.8 * 2.7 = 2.16. A declared value is capped at
                                // 2.7.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                    {
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    }
                                    // For example, Val_Cop 2.5 gives min(2.0, 2.7) = 2.0.
                                    Refroidissement.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                                }
                                else Refroidissement.Matrice_Performances[1, 3] = 0.8 * Pn_th_nom_Default;
                            }
                            // Example: 1.0 * 2.16 * 1000 = 2160, taken before the scaling loop.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Refroidissement.Matrice_Performances[1, 3] * 1000;

                            // Completes column 3 for the three other rows. Example with 2.16:
                            // [0,3] = 1.944, [2,3] = 2.322, [3,3] = 2.484.
                            if (Refroidissement.Matrice_Performances[0, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[0, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_112);
                            }
                            if (Refroidissement.Matrice_Performances[2, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[2, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_212);
                            }
                            if (Refroidissement.Matrice_Performances[3, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[3, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_312);
                            }

                            // Row fill from column 3. Every test reads only column 3, so their
                            // order does not matter. Example with 2.16: columns 1, 2, 4 and 0
                            // become 3.024, 2.592, 1.728 and 3.456.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                if (Refroidissement.Matrice_Performances[k, 1] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k, 1] = Refroidissement.Matrice_Performances[k, 3] * (Alpha_512);
                                }
                                if (Refroidissement.Matrice_Performances[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k, 2] = Refroidissement.Matrice_Performances[k, 3] * (Alpha_412);
                                }
                                if (Refroidissement.Matrice_Performances[k, 4] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k, 4] = Refroidissement.Matrice_Performances[k, 3] * (Alpha_712);
                                }
                                if (Refroidissement.Matrice_Performances[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k, 0] = Refroidissement.Matrice_Performances[k, 3] * (Alpha_612);
                                }
                            }



                            // Absorbed-power column 3 from [1,3]. Example with 1.0: [0,3] = 0.95,
                            // [2,3] = 1.05, [3,3] = 1.1.
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_Petite_puissance_10);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_Grande_puissance_10);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_petite_puissance_2_10);
                            }
                            // Row fill from column 3. Example with 1.0: columns 1, 2, 4 and 0
                            // become 1.2, 1.1, 0.9 and 1.3.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // With pivot 1.0, row 3 starts from 1.1, so its column 0 becomes
                                // 1.1 * 1.3 = 1.43.
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_912);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_812);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_1112);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_1012);
                                }
                            }
                            // Final multiplication by 1000, after Pn_Gen and every fill.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // The grid has four rows and five columns, so the inner loop
                                // reaches column 4.
                                for (int l = 0; l < Refroidissement.Nb_Temp_Amont; l++)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                                }
                            }
                            break;
                        // The high-temperature electric chiller builds a 5 x 4 grid with the pivot
                        // in column 1. Rows are filled from column 1, and there is no column 4.
                        case E_Systeme_Thermodynamique_Refroidissement.chiller_electrique_haute_temp_fr:
                            Pn_th_nom_Default = 2.7;
                            // Alpha_113 (0.9) sets performance [2,1].
                            double Alpha_113 = 0.9;
                            // Alpha_213 (1.2) sets performance [4,1].
                            double Alpha_213 = 1.2;
                            // Alpha_313 (0.8) sets performance [1,1].
                            double Alpha_313 = 0.8;
                            // Alpha_413 (0.7) sets performance [0,1].
                            double Alpha_413 = 0.7;
                            // Alpha_513 (0.9) gives performance column 0 from column 1.
                            double Alpha_513 = 0.9;
                            // Alpha_613 (1.075) gives performance column 2 from column 1.
                            double Alpha_613 = 1.075;
                            // Alpha_713 (0.8) gives performance column 3 from column 1.
                            double Alpha_713 = 0.8;
                            // Alpha_813 (0.95) gives absorbed-power column 0 from column 1.
                            double Alpha_813 = 0.95;
                            // Alpha_913 (1.05) gives absorbed-power column 2 from column 1.
                            double Alpha_913 = 1.05;
                            // Alpha_1013 (0.9) gives absorbed-power column 3 from column 1.
                            double Alpha_1013 = 0.9;
                            // Alpha_1113 (0.9) sets absorbed-power [2,1], although the other Alpha
                            // values in this case act on performance or on absorbed-power rows.
                            double Alpha_1113 = 0.9;
                            // Ratio_Petite_puissance_11 (1.2) sets absorbed-power [1,1].
                            double Ratio_Petite_puissance_11 = 1.2;
                            // Ratio_Grande_puissance_11 (0.8) sets absorbed-power [0,1].
                            double Ratio_Grande_puissance_11 = 0.8;
                            // Ratio_petite_puissance_2_11 (0.7) sets absorbed-power [4,1].
                            double Ratio_petite_puissance_2_11 = 0.7;



                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Air;
                            // Four upstream and five downstream temperatures give 5 x 4 matrices
                            // with the pivot at [3,1].
                            Refroidissement.Val_Temp_Amont = new double[] { 22,27,32,37 };
                            // The pivot [3,1] sits at downstream 35 and upstream 27 under the
                            // loops' row-by-Val_Temp_Aval indexing.
                            Refroidissement.Val_Temp_Aval = new double[] { 5,15,25,35,45 };
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Refroidissement);
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                            {
                                // Certified pivot [3,1]. Both matrices must be non-zero there.
                                if (aRT_Generateur_Thermodynamique.Pabs[3,1] != 0)
                                {
                                    // For example, a certified Pabs[3,1] of 0.8 gives Pabs_Nom
                                    // 800.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 1] * 1000;
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                if (aRT_Generateur_Thermodynamique.Performance[3,1] == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }

                                // The allowed non-zero cells come from the extracted-air /
                                // fresh-air cooling temperature sets.
                                int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Air_Neuf_Fr;
                                // These two enum casts select the extracted-air / fresh-air
                                // cooling sets that decide which input cells may be non-zero.
                                int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Air_Neuf_Fr;

                                double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Neuf_Fr(Sys_Temp_Int);
                                double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Neuf_Fr(Sys_Temp_Ext);


                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }

                                for (int k = 0; k < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                    }

                                }
                                for (int k = 0; k < Refroidissement.Matrice_Performances.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Performances.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                    }
                                }
                                // Applied before the fill, so the derived cells follow the
                                // corrected pivot [3,1].
                                AppliqueCorrectionSiNonCertifie(Refroidissement.Matrice_Performances, aRT_Generateur_Thermodynamique);
                                
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                            {
                                // Non-certified: Val_Pabs becomes the unscaled pivot [3,1] and,
                                // multiplied by 1000, Pabs_Nom.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // For example, Val_Pabs 1.4 gives Pabs_Nom 1400 and an
                                    // unscaled pivot of 1.4.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                    
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Default COP is 0.8 * 2.7 = 2.16. A declared value is capped at
                                // 2.7.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                    {
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    }
                                    // For example, Val_Cop 3 gives min(2.4, 2.7) = 2.4.
                                    Refroidissement.Matrice_Performances[3, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                                }
                                else Refroidissement.Matrice_Performances[3, 1] = 0.8 * Pn_th_nom_Default;
                            }
                            // Example: 1.0 * 2.16 * 1000 = 2160, taken before the scaling loop.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Refroidissement.Matrice_Performances[3, 1] * 1000;

                            // Completes column 1 from [3,1]. Example with 2.16: [0,1] = 1.512,
                            // [1,1] = 1.728, [2,1] = 1.944, [4,1] = 2.592.
                            if (Refroidissement.Matrice_Performances[0, 1] == 0)
                            {
                                // Unlike the heating cases, the factors rise with the row: 0.7 at
                                // row 0 up to 1.2 at row 4.
                                Refroidissement.Matrice_Performances[0, 1] = Refroidissement.Matrice_Performances[3, 1] * (Alpha_413);
                            }
                            if (Refroidissement.Matrice_Performances[1, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[1, 1] = Refroidissement.Matrice_Performances[3, 1] * (Alpha_313);
                            }
                            if (Refroidissement.Matrice_Performances[2, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[2, 1] = Refroidissement.Matrice_Performances[3, 1] * (Alpha_113);
                            }
                            if (Refroidissement.Matrice_Performances[4, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[4, 1] = Refroidissement.Matrice_Performances[3, 1] * (Alpha_213);
                            }
                            // Row fill from column 1 over the three other columns of the
                            // four-column grid. Example with 2.16: columns 0, 2 and 3 become
                            // 1.944, 2.322 and 1.728.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // Columns 0, 2 and 3 read only column 1, so the order of the three
                                // tests does not matter.
                                if (Refroidissement.Matrice_Performances[k , 0] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 0] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_513);
                                }
                                if (Refroidissement.Matrice_Performances[k , 2] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 2] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_613);
                                }
                                if (Refroidissement.Matrice_Performances[k , 3] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 3] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_713);
                                }
                            }



                            // Absorbed-power column 1 from [3,1]. Example with 1.0: [0,1] = 0.8,
                            // [1,1] = 1.2, [2,1] = 0.9, [4,1] = 0.7.
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                            {
                                // This column's factors do not follow the row order: 0.8, 1.2 and
                                // 0.9 for rows 0 to 2, then 0.7 at row 4.
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_Grande_puissance_11);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_Petite_puissance_11);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Alpha_1113);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * (Ratio_petite_puissance_2_11);
                            }
                            // Row fill from column 1. Example with 1.0: columns 0, 2 and 3 become
                            // 0.95, 1.05 and 0.9.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // With pivot 1.0, row 1 starts from 1.2, so its columns 0, 2 and 3
                                // become 1.14, 1.26 and 1.08.
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_813);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_913);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_1013);
                                }
                            }
                            // Scales the 5 x 4 matrix by 1000, after Pn_Gen and every fill.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // Nb_Temp_Amont is 4 here, so only columns 0 to 3 are scaled.
                                for (int l = 0; l < Refroidissement.Nb_Temp_Amont; l++)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                                }
                            }
                            break;

                        // The very-high-temperature electric chiller builds a 5 x 5 grid around
                        // the pivot [1,3]. Rows 2 to 4 get performance factors above 1 and row 0
                        // one below.
                        case E_Systeme_Thermodynamique_Refroidissement.chiller_electrique_tres_haute_temp_fr:
                            Pn_th_nom_Default = 3.7;
                            // Alpha_114 (1.15) sets performance [3,3].
                            double Alpha_114 = 1.15;
                            // Alpha_214 (1.075) sets performance [2,3].
                            double Alpha_214 = 1.075;
                            // Alpha_314 (1.225) sets performance [4,3].
                            double Alpha_314 = 1.225;
                            // Alpha_414 (0.9) sets performance [0,3].
                            double Alpha_414 = 0.9;
                            // Alpha_514 (1.2) gives performance column 2 from column 3.
                            double Alpha_514 = 1.2;
                            // Alpha_614 (1.4) gives performance column 1 from column 3.
                            double Alpha_614 = 1.4;
                            // Alpha_714 (1.6) gives performance column 0 from column 3.
                            double Alpha_714 = 1.6;
                            // Alpha_814 (0.8) gives performance column 4 from column 3.
                            double Alpha_814 = 0.8;
                            // Alpha_914 (1.11) sets absorbed-power [3,3].
                            double Alpha_914 = 1.11;
                            // Alpha_1014 (1.055) sets absorbed-power [2,3].
                            double Alpha_1014 = 1.055;
                            // Alpha_1114 (1.165) sets absorbed-power [4,3].
                            double Alpha_1114 = 1.165;
                            // Alpha_1214 (0.945) sets absorbed-power [0,3].
                            double Alpha_1214 = 0.945;
                            // Ratio_Petite_puissance_12 (1.1) gives absorbed-power column 2 from
                            // column 3.
                            double Ratio_Petite_puissance_12 = 1.1;
                            // Ratio_Grande_puissance_12 (1.2) gives absorbed-power column 1 from
                            // column 3.
                            double Ratio_Grande_puissance_12 = 1.2;
                            // Ratio_petite_puissance_2_12 (1.3) gives absorbed-power column 0 from
                            // column 3.
                            double Ratio_petite_puissance_2_12 = 1.3;
                            // Ratio_grande_puissance_2_12 (0.9) gives absorbed-power column 4 from
                            // column 3.
                            double Ratio_grande_puissance_2_12 = 0.9;


                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            // The downstream fluid is water, unlike the high-temperature and
                            // wet-cooling chiller cases, which set Air.
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // Five upstream and five downstream temperatures give 5 x 5 matrices
                            // with the pivot at [1,3].
                            Refroidissement.Val_Temp_Amont = new double[] { 2.5,12.5,22.5,32.5,42.5 };
                            // The pivot [1,3] sits at downstream 9.5 and upstream 32.5 under the
                            // loops' row-by-Val_Temp_Aval indexing.
                            Refroidissement.Val_Temp_Aval = new double[] { 4,9.5,15,20.5,26 };
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Refroidissement);
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                            {
                                // Certified pivot [1,3]. Both matrices must be non-zero there.
                                if (aRT_Generateur_Thermodynamique.Pabs[1,3] != 0)
                                {
                                    // For example, a certified Pabs[1,3] of 1.1 gives Pabs_Nom
                                    // 1100.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                if (aRT_Generateur_Thermodynamique.Performance[1,3] == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }

                                // The allowed non-zero cells come from the water / water cooling
                                // temperature sets.
                                int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau_Fr;
                                // These two enum casts select the water / water cooling sets that
                                // decide which input cells may be non-zero.
                                int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau_Fr;
                                double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_Eau_Fr(Sys_Temp_Int);
                                double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_Eau_Fr(Sys_Temp_Ext);


                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }

                                for (int k = 0; k < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                    }

                                }
                                for (int k = 0; k < Refroidissement.Matrice_Performances.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Performances.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                    }
                                }
                                // Applied before the fill, so the derived cells follow the
                                // corrected pivot [1,3].
                                AppliqueCorrectionSiNonCertifie(Refroidissement.Matrice_Performances, aRT_Generateur_Thermodynamique);
                                
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                            {
                                // Non-certified: Val_Pabs becomes the unscaled pivot [1,3] and,
                                // multiplied by 1000, Pabs_Nom.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // For example, Val_Pabs 0.6 gives Pabs_Nom 600 and an unscaled
                                    // pivot of 0.6.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                    
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Default COP is 0.8 * 3.7 = 2.96. A declared value is capped at
                                // 3.7.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                    {
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    }
                                    // For example, Val_Cop 4 gives min(3.2, 3.7) = 3.2.
                                    Refroidissement.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                                }
                                else Refroidissement.Matrice_Performances[1, 3] = 0.8 * Pn_th_nom_Default;
                            }
                            // Example: 1.0 * 2.96 * 1000 = 2960, taken before the scaling loop.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Refroidissement.Matrice_Performances[1, 3] * 1000;

                            // Completes column 3 from [1,3]. Example with 2.96: [0,3] = 2.664,
                            // [2,3] = 3.182, [3,3] = 3.404, [4,3] = 3.626.
                            if (Refroidissement.Matrice_Performances[0, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[0, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_414);
                            }
                            if (Refroidissement.Matrice_Performances[2, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[2, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_214);
                            }
                            if (Refroidissement.Matrice_Performances[3, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[3, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_114);
                            }
                            if (Refroidissement.Matrice_Performances[4, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[4, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_314);
                            }
                            // Row fill from column 3. Example with 2.96: columns 0, 1, 2 and 4
                            // become 4.736, 4.144, 3.552 and 2.368.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // Every test reads column 3 only. The factors fall from 1.6 at
                                // column 0 to 0.8 at column 4.
                                if (Refroidissement.Matrice_Performances[k , 0] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 0] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_714);
                                }
                                if (Refroidissement.Matrice_Performances[k , 1] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 1] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_614);
                                }
                                if (Refroidissement.Matrice_Performances[k , 2] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 2] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_514);
                                }
                                if (Refroidissement.Matrice_Performances[k , 4] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 4] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_814);
                                }
                            }



                            // Absorbed-power column 3 from [1,3]. Example with 1.0: [0,3] = 0.945,
                            // [2,3] = 1.055, [3,3] = 1.11, [4,3] = 1.165.
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Alpha_1214);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Alpha_1014);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Alpha_914);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Alpha_1114);
                            }
                            // Row fill from column 3. Example with 1.0: columns 0, 1, 2 and 4
                            // become 1.3, 1.2, 1.1 and 0.9.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // With pivot 1.0, row 4 starts from 1.165, so its column 0 becomes
                                // 1.165 * 1.3 = 1.5145.
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_petite_puissance_2_12);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Grande_puissance_12);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_Petite_puissance_12);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Ratio_grande_puissance_2_12);
                                }
                            }
                            // Final multiplication by 1000 over the 5 x 5 matrix.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                for (int l = 0; l < Refroidissement.Nb_Temp_Amont; l++)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                                }
                            }
                            break;
                        // The wet-cooling chiller reads its allowed cells from the water / air
                        // sets and builds its 4 x 5 grid here around the pivot [1,3].
                        case E_Systeme_Thermodynamique_Refroidissement.chiller_electrique_haute_temp_frais_wet_cooling:
                            Pn_th_nom_Default = 2.7;
                            // Alpha_115 (0.9) sets performance [0,3].
                            double Alpha_115 = 0.9;
                            // Alpha_215 (1.075) sets performance [2,3].
                            double Alpha_215 = 1.075;
                            // Alpha_315 (1.15) sets performance [3,3].
                            double Alpha_315 = 1.15;
                            // Alpha_415 (1.2) gives performance column 2 from column 3.
                            double Alpha_415 = 1.2;
                            // Alpha_515 (1.4) gives performance column 1 from column 3.
                            double Alpha_515 = 1.4;
                            // Alpha_615 (1.6) gives performance column 0 from column 3.
                            double Alpha_615 = 1.6;
                            // Alpha_715 (0.8) gives performance column 4 from column 3.
                            double Alpha_715 = 0.8;
                            // Alpha_815 (1.1) gives absorbed-power column 2 from column 3.
                            double Alpha_815 = 1.1;
                            // Alpha_915 (1.2) gives absorbed-power column 1 from column 3.
                            double Alpha_915 = 1.2;
                            // Alpha_1015 (1.3) gives absorbed-power column 0 from column 3.
                            double Alpha_1015 = 1.3;
                            // Alpha_1115 (0.9) gives absorbed-power column 4 from column 3.
                            double Alpha_1115 = 0.9;
                            // Ratio_Petite_puissance_13 (0.95) sets absorbed-power [0,3].
                            double Ratio_Petite_puissance_13 = 0.95;
                            // Ratio_Grande_puissance_13 (1.05) sets absorbed-power [2,3].
                            double Ratio_Grande_puissance_13 = 1.05;
                            // Ratio_petite_puissance_2_13 (1.1) sets absorbed-power [3,3].
                            double Ratio_petite_puissance_2_13 = 1.1;


                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Air;
                            // Five upstream and four downstream temperatures give 4 x 5 matrices
                            // with the pivot at [1,3]. The ratios match the recycled-air cooling
                            // case.
                            Refroidissement.Val_Temp_Amont = new double[] { 2.5,12.5,22.5,32.5,42.5 };
                            // The pivot [1,3] sits at downstream 27 and upstream 32.5 under the
                            // loops' row-by-Val_Temp_Aval indexing.
                            Refroidissement.Val_Temp_Aval = new double[] { 22,27,32,37 };
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Refroidissement);
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                            {
                                // Certified pivot [1,3]. Both matrices must be non-zero there.
                                if (aRT_Generateur_Thermodynamique.Pabs[1,3] != 0)
                                {
                                    // For example, a certified Pabs[1,3] of 1.0 gives Pabs_Nom
                                    // 1000.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                if (aRT_Generateur_Thermodynamique.Performance[1,3] == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }

                                // The allowed non-zero cells come from the water / air cooling
                                // temperature sets.
                                int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Air_Fr;
                                int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Air_Fr;
                                double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_Air_Fr(Sys_Temp_Int);
                                double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_Air_Fr(Sys_Temp_Ext);


                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }

                                for (int k = 0; k < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                    }

                                }
                                for (int k = 0; k < Refroidissement.Matrice_Performances.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Performances.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                    }
                                }
                                // Applied before the fill, so the derived cells follow the
                                // corrected pivot [1,3].
                                AppliqueCorrectionSiNonCertifie(Refroidissement.Matrice_Performances, aRT_Generateur_Thermodynamique);
                                
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                            {
                                // Non-certified: Val_Pabs becomes the unscaled pivot [1,3] and,
                                // multiplied by 1000, Pabs_Nom.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // For example, Val_Pabs 0.8 gives Pabs_Nom 800 and an unscaled
                                    // pivot of 0.8.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                    
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Default COP is 0.8 * 2.7 = 2.16. A declared value is capped at
                                // 2.7.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                    {
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    }
                                    // For example, Val_Cop 3 gives min(2.4, 2.7) = 2.4.
                                    Refroidissement.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                                }
                                else Refroidissement.Matrice_Performances[1, 3] = 0.8 * Pn_th_nom_Default;
                            }
                            // Example: 1.0 * 2.16 * 1000 = 2160, taken before the scaling loop.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Refroidissement.Matrice_Performances[1, 3] * 1000;

                            // Completes column 3 for rows 0, 2 and 3. Example with 2.16: 1.944,
                            // 2.322, 2.484.
                            if (Refroidissement.Matrice_Performances[0, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[0, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_115);
                            }
                            if (Refroidissement.Matrice_Performances[2, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[2, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_215);
                            }
                            if (Refroidissement.Matrice_Performances[3, 3] == 0)
                            {
                                Refroidissement.Matrice_Performances[3, 3] = Refroidissement.Matrice_Performances[1, 3] * (Alpha_315);
                            }
                            // Row fill from column 3. Example with 2.16: columns 0, 1, 2 and 4
                            // become 3.456, 3.024, 2.592 and 1.728.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                if (Refroidissement.Matrice_Performances[k , 0] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 0] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_615);
                                }
                                if (Refroidissement.Matrice_Performances[k , 1] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 1] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_515);
                                }
                                if (Refroidissement.Matrice_Performances[k , 2] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 2] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_415);
                                }
                                if (Refroidissement.Matrice_Performances[k , 4] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 4] = Refroidissement.Matrice_Performances[k , 3] * (Alpha_715);
                                }
                            }



                            // Absorbed-power column 3 from [1,3]. Example with 1.0: [0,3] = 0.95,
                            // [2,3] = 1.05, [3,3] = 1.1.
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_Petite_puissance_13);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_Grande_puissance_13);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * (Ratio_petite_puissance_2_13);
                            }
                            // Row fill from column 3. Example with 1.0: columns 0, 1, 2 and 4
                            // become 1.3, 1.2, 1.1 and 0.9.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // With pivot 1.0, row 0 starts from 0.95, so its column 0 becomes
                                // 0.95 * 1.3 = 1.235.
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_1015);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_915);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_815);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 4] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] * (Alpha_1115);
                                }
                            }
                            // Scales the 4 x 5 matrix by 1000, after Pn_Gen and every fill.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                for (int l = 0; l < Refroidissement.Nb_Temp_Amont; l++)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                                }
                            }
                            break;
                        // Groundwater / air cooling builds a 4 x 4 grid here around the pivot
                        // [1,1], filling column 1 and then each row from column 1.
                        case E_Systeme_Thermodynamique_Refroidissement.PAC_eau_de_nap_air_fr:
                            Pn_th_nom_Default = 3.7;
                            // Alpha_117 (0.9) sets performance [0,1].
                            double Alpha_117 = 0.9;
                            // Alpha_217 (1.075) sets performance [2,1].
                            double Alpha_217 = 1.075;
                            // Alpha_317 (1.15) sets performance [3,1].
                            double Alpha_317 = 1.15;
                            // Alpha_417 (0.9) gives performance column 2 from column 1.
                            double Alpha_417 = 0.9;
                            // Alpha_517 (1.1) gives performance column 0 from column 1.
                            double Alpha_517 = 1.1;
                            // Alpha_617 (0.8) gives performance column 3 from column 1.
                            double Alpha_617 = 0.8;
                            // Alpha_717 (0.95) gives absorbed-power column 2 from column 1.
                            double Alpha_717 = 0.95;
                            // Alpha_817 (1.05) gives absorbed-power column 0 from column 1.
                            double Alpha_817 = 1.05;
                            // Alpha_917 (1.1) gives absorbed-power column 3 from column 1.
                            double Alpha_917 = 1.1;
                            // Alpha_1017 (0.95) sets absorbed-power [0,1].
                            double Alpha_1017 = 0.95;
                            // Alpha_1117 (1.05) sets absorbed-power [2,1].
                            double Alpha_1117 = 1.05;
                            // Alpha_1217 (1.1) sets absorbed-power [3,1].
                            double Alpha_1217 = 1.1;

                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Air;
                            // Four upstream and four downstream temperatures give 4 x 4 matrices
                            // with the pivot at [1,1].
                            Refroidissement.Val_Temp_Amont = new double[] { 7.5,12.5,17.5,22.5 };
                            // The pivot [1,1] sits at downstream 27 and upstream 12.5 under the
                            // loops' row-by-Val_Temp_Aval indexing.
                            Refroidissement.Val_Temp_Aval = new double[] { 22,27,32,37 };
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Refroidissement);
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                            {
                                // Certified pivot [1,1]. Both matrices must be non-zero there.
                                if (aRT_Generateur_Thermodynamique.Pabs[1,1] != 0)
                                {
                                    // For example, a certified Pabs[1,1] of 0.7 gives Pabs_Nom
                                    // 700.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 1] * 1000;
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                if (aRT_Generateur_Thermodynamique.Performance[1,1] == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }

                                // The allowed non-zero cells come from the groundwater / air
                                // cooling temperature sets.
                                int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Air_Fr;
                                // These two enum casts select the groundwater / air cooling sets
                                // that decide which input cells may be non-zero.
                                int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Air_Fr;
                                double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Nappe_Air_Fr(Sys_Temp_Int);
                                double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Nappe_Air_Fr(Sys_Temp_Ext);


                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }

                                for (int k = 0; k < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                    }

                                }
                                for (int k = 0; k < Refroidissement.Matrice_Performances.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Performances.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                    }
                                }
                                // Applied before the fill, so the derived cells follow the
                                // corrected pivot [1,1].
                                AppliqueCorrectionSiNonCertifie(Refroidissement.Matrice_Performances, aRT_Generateur_Thermodynamique);
                                
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                            {
                                // Non-certified: Val_Pabs becomes the unscaled pivot [1,1] and,
                                // multiplied by 1000, Pabs_Nom.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // For example, Val_Pabs 1.3 gives Pabs_Nom 1300 and an
                                    // unscaled pivot of 1.3.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                    
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Default COP is 0.8 * 3.7 = 2.96. A declared value is capped at
                                // 3.7.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                    {
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    }
                                    // For example, Val_Cop 5 gives min(4.0, 3.7) = 3.7, the cap.
                                    Refroidissement.Matrice_Performances[1, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                                }
                                else Refroidissement.Matrice_Performances[1, 1] = 0.8 * Pn_th_nom_Default;
                            }
                            // Example: 1.0 * 2.96 * 1000 = 2960, taken before the scaling loop.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Refroidissement.Matrice_Performances[1, 1] * 1000;

                            // Completes column 1 from [1,1]. Example with 2.96: [0,1] = 2.664,
                            // [2,1] = 3.182, [3,1] = 3.404.
                            if (Refroidissement.Matrice_Performances[0, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[0, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_117);
                            }
                            if (Refroidissement.Matrice_Performances[2, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[2, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_217);
                            }
                            if (Refroidissement.Matrice_Performances[3, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[3, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_317);
                            }
                            // Row fill from column 1. Example with 2.96: columns 0, 2 and 3 become
                            // 3.256, 2.664 and 2.368.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // Column 0, left of the pivot column, takes 1.1. Columns 2 and 3
                                // take 0.9 and 0.8.
                                if (Refroidissement.Matrice_Performances[k , 0] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 0] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_517);
                                }
                                if (Refroidissement.Matrice_Performances[k , 2] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 2] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_417);
                                }
                                if (Refroidissement.Matrice_Performances[k , 3] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 3] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_617);
                                }
                            }



                            // Absorbed-power column 1 from [1,1]. Example with 1.0: [0,1] = 0.95,
                            // [2,1] = 1.05, [3,1] = 1.1.
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_1017);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_1117);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_1217);
                            }
                            // Row fill from column 1. Example with 1.0: columns 0, 2 and 3 become
                            // 1.05, 0.95 and 1.1.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // With pivot 1.0, row 3 starts from 1.1, so its columns 0, 2 and 3
                                // become 1.155, 1.045 and 1.21.
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_817);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_717);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_917);
                                }
                            }
                            // Final multiplication by 1000 over the 4 x 4 matrix.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                for (int l = 0; l < Refroidissement.Nb_Temp_Amont; l++)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                                }
                            }
                            break;
                        // Groundwater / water cooling builds a 5 x 4 grid here around the pivot
                        // [1,1], filling column 1 and then each row from column 1.
                        case E_Systeme_Thermodynamique_Refroidissement.PAC_eau_de_nap_eau_fr:
                            Pn_th_nom_Default = 3.7;
                            // Alpha_118 (1.15) sets performance [3,1].
                            double Alpha_118 = 1.15;
                            // Alpha_218 (1.075) sets performance [2,1].
                            double Alpha_218 = 1.075;
                            // Alpha_318 (1.225) sets performance [4,1].
                            double Alpha_318 = 1.225;
                            // Alpha_418 (0.9) sets performance [0,1].
                            double Alpha_418 = 0.9;
                            // Alpha_518 (0.9) gives performance column 2 from column 1.
                            double Alpha_518 = 0.9;
                            // Alpha_618 (1.1) gives performance column 0 from column 1.
                            double Alpha_618 = 1.1;
                            // Alpha_718 (0.8) gives performance column 3 from column 1.
                            double Alpha_718 = 0.8;
                            // Alpha_818 (1.11) sets absorbed-power [3,1].
                            double Alpha_818 = 1.11;
                            // Alpha_918 (1.055) sets absorbed-power [2,1].
                            double Alpha_918 = 1.055;
                            // Alpha_1018 (1.165) sets absorbed-power [4,1].
                            double Alpha_1018 = 1.165;
                            // Alpha_1118 (0.945) sets absorbed-power [0,1].
                            double Alpha_1118 = 0.945;
                            // Alpha_1218 (0.95) gives absorbed-power column 2 from column 1.
                            double Alpha_1218 = 0.95;
                            // Alpha_1318 (1.05) gives absorbed-power column 0 from column 1.
                            double Alpha_1318 = 1.05;
                            // Alpha_1418 (1.1) gives absorbed-power column 3 from column 1.
                            double Alpha_1418 = 1.1;

                            Refroidissement.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Production_Froid;
                            Refroidissement.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // Four upstream and five downstream temperatures give 5 x 4 matrices.
                            // The pivot checked and written here is [1,1].
                            Refroidissement.Val_Temp_Amont = new double[] { 7.5,12.5,17.5,22.5 };
                            // The pivot [1,1] sits at downstream 9.5 and upstream 12.5 under the
                            // loops' row-by-Val_Temp_Aval indexing.
                            Refroidissement.Val_Temp_Aval = new double[] { 4,9.5,15,20.5,26 };
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, Refroidissement);
                            Refroidissement.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            Refroidissement.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Certifiee)
                            {
                                // Certified pivot [1,1]. Both matrices must be non-zero there.
                                if (aRT_Generateur_Thermodynamique.Pabs[1,1] != 0)
                                {
                                    // For example, a certified Pabs[1,1] of 0.9 gives Pabs_Nom
                                    // 900.
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 1] * 1000;
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                if (aRT_Generateur_Thermodynamique.Performance[1,1] == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }

                                // The allowed non-zero cells come from the groundwater / water
                                // cooling temperature sets.
                                int Sys_Temp_Int = (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Eau_Fr;
                                // These two enum casts select the groundwater / water cooling sets
                                // that decide which input cells may be non-zero.
                                int Sys_Temp_Ext = (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Eau_Fr;
                                double[] Sys_Temp_Int_Values = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Nappe_Eau_Fr(Sys_Temp_Int);
                                double[] Sys_Temp_Ext_Valeurs = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Nappe_Eau_Fr(Sys_Temp_Ext);


                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }
                                if (new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, Refroidissement.Val_Temp_Aval, Refroidissement.Val_Temp_Amont, Sys_Temp_Int_Values, Sys_Temp_Ext_Valeurs) == false)
                                {
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                }

                                for (int k = 0; k < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = aRT_Generateur_Thermodynamique.Pabs[k, l];
                                    }

                                }
                                for (int k = 0; k < Refroidissement.Matrice_Performances.GetLength(0); k++)
                                {
                                    for (int l = 0; l < Refroidissement.Matrice_Performances.GetLength(1); l++)
                                    {
                                        Refroidissement.Matrice_Performances[k, l] = aRT_Generateur_Thermodynamique.Performance[k, l];
                                    }
                                }
                                // Applied before the fill on the copied performance matrix.
                                AppliqueCorrectionSiNonCertifie(Refroidissement.Matrice_Performances, aRT_Generateur_Thermodynamique);
                                
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Valeur_Non_Certifiee)
                            {
                                // Non-certified: Val_Pabs becomes the unscaled pivot [1,1] and,
                                // multiplied by 1000, Pabs_Nom.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    Refroidissement.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    // For example, Val_Pabs 1.0 gives Pabs_Nom 1000 and, after the
                                    // final scaling, a matrix pivot of 1000.
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                    
                                }
                                else
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Default COP is 0.8 * 3.7 = 2.96. A declared value is capped at
                                // 3.7.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                                    {
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    }
                                    // For example, Val_Cop 4 gives min(3.2, 3.7) = 3.2.
                                    Refroidissement.Matrice_Performances[1, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Pn_th_nom_Default);
                                }
                                else Refroidissement.Matrice_Performances[1, 1] = 0.8 * Pn_th_nom_Default;
                            }
                            // Example: 1.0 * 2.96 * 1000 = 2960, taken from the [1,1] pivots
                            // before the scaling loop.
                            Refroidissement.Pn_Gen = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Refroidissement.Matrice_Performances[1, 1] * 1000;

                            // Completes column 1 from the pivot [1,1]. Row 0 gets 0.9, and rows 2
                            // to 4 get 1.075, 1.15 and 1.225. With pivot 2.96 these give 2.664,
                            // 3.182, 3.404 and 3.626. Only cells still at exactly zero are filled,
                            // so certified non-zero values are kept.
                            if (Refroidissement.Matrice_Performances[0, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[0, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_418);
                            }
                            // Row 2 reads the pivot directly, so these four tests do not depend on
                            // each other's order.
                            if (Refroidissement.Matrice_Performances[2, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[2, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_218);
                            }
                            if (Refroidissement.Matrice_Performances[3, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[3, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_118);
                            }
                            // Row 4 exists only because this grid has five downstream values, and
                            // it takes the largest factor in the column.
                            if (Refroidissement.Matrice_Performances[4, 1] == 0)
                            {
                                Refroidissement.Matrice_Performances[4, 1] = Refroidissement.Matrice_Performances[1, 1] * (Alpha_318);
                            }
                            // Fills each row from its own column 1, which the step above
                            // completed. Column 0 takes 1.1, column 2 takes 0.9 and column 3 takes
                            // 0.8. With 2.96 in column 1 these give 3.256, 2.664 and 2.368. Each
                            // test reads only column 1, so their order does not matter.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                if (Refroidissement.Matrice_Performances[k , 0] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 0] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_618);
                                }
                                if (Refroidissement.Matrice_Performances[k , 2] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 2] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_518);
                                }
                                if (Refroidissement.Matrice_Performances[k , 3] == 0)
                                {
                                    Refroidissement.Matrice_Performances[k , 3] = Refroidissement.Matrice_Performances[k , 1] * (Alpha_718);
                                }
                            }



                            // Completes absorbed-power column 1 from [1,1] on unscaled values. Row
                            // 0 takes 0.945, and rows 2 to 4 take 1.055, 1.11 and 1.165, so pivot
                            // 1.0 gives exactly those numbers. The factor of 1000 comes only in
                            // the last loop.
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_1118);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_918);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_818);
                            }
                            if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0)
                            {
                                Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * (Alpha_1018);
                            }
                            // Fills each absorbed-power row from its column 1. Column 0 takes
                            // 1.05, column 2 takes 0.95 and column 3 takes 1.1. With pivot 1.0,
                            // row 4 starts from 1.165 and gives 1.22325, 1.10675 and 1.2815.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 0] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_1318);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 2] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_1218);
                                }
                                if (Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] == 0)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 3] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, 1] * (Alpha_1418);
                                }
                            }
                            // Final multiplication by 1000 over Nb_Temp_Aval rows and
                            // Nb_Temp_Amont columns.
                            for (int k = 0; k < Refroidissement.Nb_Temp_Aval; k++)
                            {
                                // Nb_Temp_Amont is 4 here, so the inner loop stops at column 3.
                                for (int l = 0; l < Refroidissement.Nb_Temp_Amont; l++)
                                {
                                    Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] = Refroidissement.Matrice_Puissance_Absorbee_Pleine_Charge[k, l] * 1000;
                                }
                            }
                            break;
                        default:
                            // Reached for every cooling system type without its own case.
                            throw new InputDataException("Le type de générateur thermodynamique de refroidissement que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);

                    }
                    // As in the other branches, assigned again after the switch, just before the
                    // record is returned.
                    Refroidissement.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                    return Refroidissement;

                }
                else throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
            }
        }
    }
