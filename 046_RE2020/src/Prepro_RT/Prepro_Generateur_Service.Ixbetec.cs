/*
 * Converts one double-service electric thermodynamic generator input into an output object that
 * holds a heating sub-generator and an ECS (hot water) sub-generator. Each sub-generator carries a
 * performance (COP) matrix and a full-load absorbed-power matrix over a fixed grid of downstream
 * by upstream temperatures. Sys_Thermo_ds picks the path: the first value builds both
 * sub-generators here from hard-coded grids and default ratios, MATRICE_GENERIQUE delegates
 * heating to Create_Generateur_Thermodynamique and builds only ECS here, and any other value
 * throws InputDataException. Every sub-generator built here goes through the same steps: copy
 * common fields, then either validate and copy certified matrices or place a declared or default
 * pivot, then compute Pn_Gen from the pivot cell, fill empty cells from ratios, and convert power
 * from kW to W. The master's own fields are set last because some of them are read from the
 * finished sub-generators.
 */
using COMETH.Data.Entree.Gen.Data_Generateur.Chauffage_Cascade;

using RE2020.Data_RE2020.Entree.Gen;
using RE2020.Enums;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Interfaces;
using RE2020.Simulateurs.ECS.stockage;

using System;
using System.Linq;
using RE2020.Entree.Gen;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Créer un générateur thermodynamique de chauffage et un générateur thermodynamique d'ECS à partir d'un générateur thermodynamique à double service électrique IXBETEC
        /// </summary>
        /// <exception cref="InputDataException"></exception>
        COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur Create_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec(RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec aT_Data_Generateur_Thermodynamique)
        {
            // Récupération des données de la machine
            var DataGenerateurThermodynamiqueDoubleService = aT_Data_Generateur_Thermodynamique;

            // The master object is created before the branch so that both cases can attach their
            // sub-generators to it. Its own common fields are only filled after the branch,
            // because some of them are read from the attached sub-generators.
            COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService DataGenerateurThermodynamiqueDoubleService_Cometh = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService();

            // Si c'est bien une machine Ixbetec type Fighter qui est identifiée
            if (DataGenerateurThermodynamiqueDoubleService.Sys_Thermo_ds == E_Systeme_Thermodynamique_Electrique_DoubleService.IXBETEC_FIGHTER)
            {

                // GENERATEUR CHAUFFAGE

                // Récupération des données de la machine
                var DataGenerateurThermodynamique = DataGenerateurThermodynamiqueDoubleService.Generateur_Thermodynamique_Electrique_Chauffage;

                // Créer l'élément de classe mère dont héritera le générateur de chauffage
                COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage DataGenerateurThermodynamiqueChauffage = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();

                // Copier les éléments de la classe mère commune pour le générateur de chauffage
                DataGenerateurThermodynamiqueChauffage.Index = DataGenerateurThermodynamique.Index;
                // Index and Name come from the heating part of the input, not from the
                // double-service input. The double-service input's own Index and Name go to the
                // master at the end.
                DataGenerateurThermodynamiqueChauffage.Name = DataGenerateurThermodynamique.Name;

                // Implémenter les éléments quelque soit les statuts de données
                Copy_Generateur_Thermodynamique_Algo_RT(DataGenerateurThermodynamique, DataGenerateurThermodynamiqueChauffage);


                // ---AC Valeur thermodynamique Défauts---------------------------------------------------------------------------
                double CopDefautAvGe35Am010 = 2.8;
                // Ratios for filling empty cells of performance column 3. Row 0 is row 1 times
                // 1.1, row 2 is row 1 times 0.8, row 3 is row 2 times 0.8 and row 4 is row 3 times
                // 0.8. ExpCoeffEirAve52 is used instead on the absorbed-power column.
                double ExpCoeffEirAv5 = 0.8;
                double ExpCoeffEirAv15 = 0.8;
                double ExpCoeffEirAv35 = 1.1;
                double ExpCoeffEirAv50 = 0.8;
                double ExpCoeffEirAve52 = 0.9;

                // ExpCoeffLiAv15, Av10, Av5, Ave0 and Ave_10 scale each row's column 3 into
                // columns 0, 1, 2, 4 and 5 of the performance matrix. ExpCoeffLiAv35, Av55 and
                // Av25 fill rows 0, 3 and 4 of absorbed-power column 3.
                double ExpCoeffLiAv55 = 0.915;
                double ExpCoeffLiAv35 = 1.09;
                double ExpCoeffLiAv25 = 0.91;
                double ExpCoeffLiAv15 = 0.9;
                double ExpCoeffLiAv10 = 0.93;
                double ExpCoeffLiAv5 = 0.97;
                double ExpCoeffLiAve0 = 1.03;
                double ExpCoeffLiAve_10 = 1.06;

                // Absorbed-power ratios for columns 0, 1, 2, 4 and 5, each applied to the same
                // row's column 3 value. For example, a column 3 value of 2 kW gives 0.6, 1.06,
                // 1.54, 2.44 and 2.88 kW.
                double PabsAm100 = 0.3;
                double PabsAm15 = 0.53;
                double PabsAm10 = 0.77;
                double PabsAm5 = 1.22;
                double PabsAm0 = 1.44;


                // Affectation des valeurs d'entrée ---------------------------------------------------------------------------
                // Type générateur
                DataGenerateurThermodynamiqueChauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.THERMODYNAMIQUE_ELECTRIQUE_CHAUFFAGE;
                // Id fluide aval
                DataGenerateurThermodynamiqueChauffage.Id_Fl_Aval = E_Id_Fluide.EAU_LIQUIDE_CHAUFFE;
                // Conditions de températures utilisées dans les matrices suivantes (l'ordre n'a pas d'importance)
                DataGenerateurThermodynamiqueChauffage.Val_Temp_Aval = new double[5] { 23.5, 32.5, 42.5, 51, 60 };
                // Six upstream temperatures give six columns. Column 3, upstream 15, is the
                // reference column that every row fill below scales from.
                DataGenerateurThermodynamiqueChauffage.Val_Temp_Amont = new double[6] { 0, 5, 10, 15, 20, 25 };
                // These lengths are the exact sizes the certified input matrices must have below:
                // 5 rows by 6 columns for heating.
                int TAValLength = DataGenerateurThermodynamiqueChauffage.Val_Temp_Aval.Length;
                int TAmLength = DataGenerateurThermodynamiqueChauffage.Val_Temp_Amont.Length;
                // Matrice des données thermodynamiques de la machine en entrée avec comme configuration : Moyenne, Petite, Grande. Ici Grande.
                InitializeMatriceCOMETHData(DataGenerateurThermodynamique, DataGenerateurThermodynamiqueChauffage);
                // ---------------------------------------------------------------------------------------------------------------


                // Affectation de la température maximale aval (point de calcul en température aval le plus élevé)
                DataGenerateurThermodynamiqueChauffage.Theta_Max_Av = DataGenerateurThermodynamique.Theta_Max_Av;
                // Affectation de la température minimale amont (point de calcul en température amont le plus élevé) : inutile pour ces machines
                DataGenerateurThermodynamiqueChauffage.Theta_Min_Am = DataGenerateurThermodynamique.Theta_Min_Am;


                // Pivot cell for heating: row 1 and column 3, which is downstream 32.5 and
                // upstream 15 in the grids above. It must be non-zero with certified data, and it
                // receives the declared or default values otherwise. Pn_Gen and the whole default
                // fill chain start from it.
                int liPivotCOP = 1;
                int colPivotCOP = 3;


                // Certified data (OUI): the input matrices are checked for shape, pivot and cells
                // outside the selection, then copied as they stand and derated by COR. A status
                // that is neither OUI nor NON skips both branches, so the matrices keep what the
                // initializer call above put in them and no pivot is placed here.
                if (DataGenerateurThermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.OUI)
                {

                    // The shape checks run before any indexing. A wrongly sized Performance, Pabs
                    // or COR matrix therefore fails here with a message, before the pivot test or
                    // the copy loops read it.
                    if (DataGenerateurThermodynamique.Performance.GetLength(0) != TAValLength)
                        throw new InputDataException("Générateur thermodynamique (nom:" + DataGenerateurThermodynamique.Name + "): la matrice des performances doit avoir " + TAValLength + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamique.Performance.GetLength(1) != TAmLength)
                        throw new InputDataException("Générateur thermodynamique (nom:" + DataGenerateurThermodynamique.Name + "): la matrice des performances doit avoir " + TAmLength + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamique.Pabs.GetLength(0) != TAValLength)
                        throw new InputDataException("La matrice des puissances absorbées doit avoir " + TAValLength + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamique.Pabs.GetLength(1) != TAmLength)
                        throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + TAmLength + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamique.COR.GetLength(0) != TAValLength)
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + TAValLength + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamique.COR.GetLength(1) != TAmLength)
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + TAmLength + " colonnes pour cette machine. Cf. Méthode Section 10.21");



                    // The pivots are tested on the raw input, before the 10% derating. A zero
                    // pivot would leave every ratio-filled cell at zero and make Pn_Gen zero.
                    if (DataGenerateurThermodynamique.Performance[liPivotCOP, colPivotCOP] == 0)
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamique.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    // The power pivot is checked as well, because Pn_Gen and every absorbed-power
                    // default are scaled from it.
                    if (DataGenerateurThermodynamique.Pabs[liPivotCOP, colPivotCOP] == 0)
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamique.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                    // Avant de continuer, on vérifie que les bonnes valeurs sont remplies dans les matrices (pour l'autoconsommation une vérification est faite dans outils prepro RT)
                    var TAvVect = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ch((int)DataGenerateurThermodynamique.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch);
                    // The selected downstream and upstream options are cast to int and expanded
                    // into temperature vectors. checkValeursDefauts receives each input matrix
                    // together with the grid temperatures and these vectors. A false result
                    // throws; per its message, cells outside the needed ones must be zero.
                    var TAmVect = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ch((int)DataGenerateurThermodynamique.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch);
                    if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamique.Performance, DataGenerateurThermodynamiqueChauffage.Val_Temp_Aval, DataGenerateurThermodynamiqueChauffage.Val_Temp_Amont, TAvVect, TAmVect))
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamique.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                    // The same check is repeated for Pabs and COR, so all three input matrices
                    // must share one layout of filled cells.
                    if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamique.Pabs, DataGenerateurThermodynamiqueChauffage.Val_Temp_Aval, DataGenerateurThermodynamiqueChauffage.Val_Temp_Amont, TAvVect, TAmVect))
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamique.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                    if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamique.COR, DataGenerateurThermodynamiqueChauffage.Val_Temp_Aval, DataGenerateurThermodynamiqueChauffage.Val_Temp_Amont, TAvVect, TAmVect))
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamique.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                    // The copy loops take their bounds from the destination matrices built by the
                    // initializer and read the input at the same indexes. The shape checks above
                    // are what tie the input to TAValLength by TAmLength.
                    for (int i = 0; i < DataGenerateurThermodynamiqueChauffage.Matrice_Performances.GetLength(0); i++)
                    {
                        for (int j = 0; j < DataGenerateurThermodynamiqueChauffage.Matrice_Performances.GetLength(1); j++)
                            DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, j] = DataGenerateurThermodynamique.Performance[i, j];
                    }


                    // Absorbed power is copied still in kW. The conversion to W happens only after
                    // all default fills, further down.
                    for (int i = 0; i < DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    {

                        for (int j = 0; j < DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                            DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = DataGenerateurThermodynamique.Pabs[i, j];
                    }

                    // On applique le 10% de déceté de performance pour les extrapolés
                    for (int i = 0; i < DataGenerateurThermodynamique.COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < DataGenerateurThermodynamique.COR.GetLength(1); j++)
                        {
                            // COR 2 marks an extrapolated point and cuts its copied COP by 10%, so
                            // 3.0 becomes 2.7. COR 1 keeps the value, and any other COR is
                            // accepted only where the performance cell is zero. Default fills come
                            // later and are not derated; a zero cell with COR 2 stays zero and is
                            // filled afterwards. Pabs is never derated.
                            if (DataGenerateurThermodynamique.COR[i, j] == 2)
                                DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, j] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, j] * 0.9;
                            else if (DataGenerateurThermodynamique.COR[i, j] != 1 && DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }

                }
                else if (DataGenerateurThermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.NON)
                {


                    // On check si la puissance absorbée est bien complétée
                    if (DataGenerateurThermodynamique.Val_Pabs != 0)
                    {
                        // Declared data (NON) gives only the pivot. Val_Pabs is in kW: Pabs_Nom
                        // stores it in W, while the matrix cell keeps kW until the later
                        // conversion. For example, 2 kW gives a Pabs_Nom of 2000 and a pivot cell
                        // of 2.
                        DataGenerateurThermodynamiqueChauffage.Pabs_Nom = DataGenerateurThermodynamique.Val_Pabs * 1000;
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[liPivotCOP, colPivotCOP] = DataGenerateurThermodynamique.Val_Pabs;
                    }
                    else
                    {
                        // A zero Val_Pabs is refused, because Pn_Gen and every absorbed-power
                        // default scale from this cell.
                        throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", DataGenerateurThermodynamique);
                    }


                    // The pivot COP is cut by 20% in both cases. A declared value is also capped
                    // at the default of 2.8, while an undeclared one uses 0.8 times 2.8, which is
                    // 2.24.
                    if (DataGenerateurThermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.DECLAREE)
                    {
                        // A declared status with a zero Val_Cop throws rather than falling back to
                        // the default.
                        if (DataGenerateurThermodynamique.Val_Cop == 0)
                            throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", DataGenerateurThermodynamique);
                        // Example: Val_Cop 4 gives Math.Min(3.2, 2.8) = 2.8, and Val_Cop 3 gives
                        // Math.Min(2.4, 2.8) = 2.4. A declared COP therefore never yields more
                        // than 2.8.
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[liPivotCOP, colPivotCOP] = Math.Min(0.8 * DataGenerateurThermodynamique.Val_Cop, CopDefautAvGe35Am010);
                    }
                    else
                    {
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[liPivotCOP, colPivotCOP] = 0.8 * CopDefautAvGe35Am010;
                    }
                }
                
                // Nominal power in W, computed from the pivot cells as power times COP times 1000.
                // It is taken while Pabs is still in kW and before the defaults are filled. With a
                // 2 kW pivot and the 2.24 default COP, this gives 2 * 2.24 * 1000 = 4480 W. Moving
                // it after the kW-to-W loop would multiply it by 1000 a second time.
                DataGenerateurThermodynamiqueChauffage.Pn_Gen = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[liPivotCOP, colPivotCOP] * DataGenerateurThermodynamiqueChauffage.Matrice_Performances[liPivotCOP, colPivotCOP] * 1000;


                // Application des valeurs de défaut si la valeur souhaitée est vide

                // ---PERFORMANCE Défauts ---------------------------------------------------------------------------

                if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[0, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Performances[0, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[1, 3] * ExpCoeffEirAv35;
                // Column 3 is completed before the row fills, because each row scales from its own
                // column 3. The chain runs from row 1 to row 2 to row 3 to row 4, so these ifs
                // must keep their order. With a pivot of 2.24 they give 1.792, 1.4336 and 1.14688,
                // and row 0 just above gets 2.24 * 1.1 = 2.464.
                if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[2, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Performances[2, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[1, 3] * ExpCoeffEirAv5;
                if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[3, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Performances[3, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[2, 3] * ExpCoeffEirAv15;
                if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[4, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Performances[4, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[3, 3] * ExpCoeffEirAv50;


                // Each row fills its empty columns from its own column 3 value, and non-zero cells
                // such as certified values are kept. For row 1 holding 2.24, columns 0, 1, 2, 4
                // and 5 become 2.016, 2.0832, 2.1728, 2.3072 and 2.3744. The loop bound
                // Nb_Temp_Aval is read here but not assigned in this method.
                for (int i = 0; i < DataGenerateurThermodynamiqueChauffage.Nb_Temp_Aval; i++)
                {
                    // Column 3 is never tested in this loop, since it is the source of every ratio
                    // in the row.
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 0] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 0] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 3] * ExpCoeffLiAv15;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 1] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 1] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 3] * ExpCoeffLiAv10;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 2] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 2] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 3] * ExpCoeffLiAv5;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 4] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 4] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 3] * ExpCoeffLiAve0;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 5] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 5] = DataGenerateurThermodynamiqueChauffage.Matrice_Performances[i, 3] * ExpCoeffLiAve_10;
                }

                // ---PUISSANCE ABSORBEE Défauts ---------------------------------------------------------------------------

                if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * ExpCoeffLiAv35;
                // Absorbed-power column 3 uses a chain of the same shape: rows 0 and 2 come from
                // row 1, row 3 from row 2 and row 4 from row 3. With a 2 kW pivot this gives 2.18
                // for row 0, 1.8 for row 2, 1.647 for row 3 and about 1.4988 for row 4.
                if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * ExpCoeffEirAve52;
                if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * ExpCoeffLiAv55;
                if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                    DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * ExpCoeffLiAv25;
                


                // Row fill for absorbed power, applying the PabsAm ratios to each row's column 3.
                // It has to run after column 3 is complete.
                for (int i = 0; i < DataGenerateurThermodynamiqueChauffage.Nb_Temp_Aval; i++)
                {
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm100;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm15;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm10;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm5;
                    if (DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm0;
                }

                // On passe les puissances absorbée chauffage de kW à W
                for (int i = 0; i < DataGenerateurThermodynamiqueChauffage.Nb_Temp_Aval; i++)
                {
                    // Every cell is multiplied by 1000 exactly once here, including the pivot and
                    // any certified values. Pn_Gen was already computed from the kW pivot, so it
                    // is not affected.
                    for (int j = 0; j < DataGenerateurThermodynamiqueChauffage.Nb_Temp_Amont; j++)
                        DataGenerateurThermodynamiqueChauffage.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }


                // ---------------------------------------------------------------------------------------------------------------






                // GENERATEUR ECS


                // Récupération des données de la machine
                var DataGenerateurThermodynamiqueEcs = aT_Data_Generateur_Thermodynamique.Generateur_Thermodynamique_Electrique_Ecs;

                // Créer l'élément de classe mère dont héritera le générateur d'ECS
                COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS DataGenerateurThermodynamiqueEcs_Cometh = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS();

                // Copier les éléments de la classe mère commune pour le générateur d'ECS
                DataGenerateurThermodynamiqueEcs_Cometh.Index = DataGenerateurThermodynamiqueEcs.Index;
                // The ECS sub-generator is built on its own object from the input's ECS part, with
                // its own Index, Name, grids and pivot. Nothing from the heating object is reused.
                DataGenerateurThermodynamiqueEcs_Cometh.Name = DataGenerateurThermodynamiqueEcs.Name;

                // Implémenter les éléments quelque soit les statuts de données
                Copy_Generateur_Thermodynamique_Algo_RT(DataGenerateurThermodynamiqueEcs, DataGenerateurThermodynamiqueEcs_Cometh);


                // ---AC Valeur thermodynamique Défauts---------------------------------------------------------------------------

                double CopDefautAvGe35Am15Ecs = 2.46;

                // Ratios for ECS performance column 3, each applied directly to pivot row 4: row 0
                // times 1.8, row 1 times 1.6, row 2 times 1.4, row 3 times 1.2, row 5 times 0.8
                // and row 6 times 0.6. Every fill reads row 4, so their order does not matter,
                // unlike the heating chain.
                double ExpCoeffAirExtAvw45Ecs = 1.2;
                double ExpCoeffAirExtAvw35Ecs = 1.4;
                double ExpCoeffAirExtAvw15Ecs = 0.8;
                double ExpCoeffAirExtAve0Ecs = 1.6;
                double ExpCoeffEirAv5Ecs = 0.6;
                double ExpCoeffEirAv15Ecs = 1.8;

                // Ratios for ECS absorbed-power column 3, also applied to row 4: row 0 times 1.4,
                // row 1 times 1.3, row 2 times 1.2, row 3 times 1.1, row 5 times 0.9 and row 6
                // times 0.8.
                double ExpCoeffLiAv55Ecs = 1.1;
                double ExpCoeffLiAv35Ecs = 1.2;
                double ExpCoeffLiAv25Ecs = 0.9;
                double ExpCoeffLiAv15Ecs = 1.3;
                double ExpCoeffLiAv5Ecs = 0.8;
                double ExpCoeffLiAve0Ecs = 1.4;

                // Performance ratios for columns 0, 1, 2, 4, 5 and 6 of each ECS row, applied to
                // that row's column 3. With 2.0 in column 3 they give 1.8, 1.86, 1.94, 2.06, 2.12
                // and 2.18.
                double ExpCoeffLiAm0Ecs = 0.9;
                double ExpCoeffLiAm5Ecs = 0.93;
                double ExpCoeffLiAm10Ecs = 0.97;
                double ExpCoeffLiAm20Ecs = 1.03;
                double ExpCoeffLiAm25Ecs = 1.06;
                double ExpCoeffLiAm30Ecs = 1.09;

                // Absorbed-power ratios for the same six columns. A 2 kW column 3 gives 0.6, 1.06,
                // 1.54, 2.44, 2.88 and 3.32 kW.
                double PabsAm0Ecs = 0.3;
                double PabsAm5Ecs = 0.53;
                double PabsAm10Ecs = 0.77;
                double PabsAm20Ecs = 1.22;
                double PabsAm25Ecs = 1.44;
                double PabsAm30Ecs = 1.66;




                // Affectation des valeurs d'entrée ---------------------------------------------------------------------------
                // Type générateur
                DataGenerateurThermodynamiqueEcs_Cometh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.THERMODYNAMIQUE_ELECTRIQUE_ECS;
                // Id fluide aval
                DataGenerateurThermodynamiqueEcs_Cometh.Id_Fl_Aval = E_Id_Fluide.EAU_LIQUIDE_CHAUFFE;
                // Conditions de températures utilisées dans les matrices suivantes (l'ordre n'a pas d'importance)
                DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval = new double[7] { 5, 15, 25, 35, 45, 55, 65 };
                // A seven by seven grid, so certified ECS matrices must have 7 rows and 7 columns.
                // Column 3 is upstream 15 here.
                DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont = new double[7] { 0, 5, 10, 15, 20, 25, 30 };
                int TAValLengthEcs = DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval.Length;
                int TAmLengthEcs = DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont.Length;
                // Matrice des données thermodynamiques de la machine en entrée avec comme configuration : Moyenne, Petite, Grande. Ici Grande.
                InitializeMatriceCOMETHData(DataGenerateurThermodynamiqueEcs, DataGenerateurThermodynamiqueEcs_Cometh);
                // ---------------------------------------------------------------------------------------------------------------


                // Affectation de la température maximale aval (point de calcul en température aval le plus élevé)
                DataGenerateurThermodynamiqueEcs_Cometh.Theta_Max_Av = DataGenerateurThermodynamiqueEcs.Theta_Max_Av;
                // Affectation de la température minimale amont (point de calcul en température amont le plus élevé) : inutile pour ces machines
                DataGenerateurThermodynamiqueEcs_Cometh.Theta_Min_Am = DataGenerateurThermodynamiqueEcs.Theta_Min_Am;


                // ECS pivot: row 4 and column 3, which is downstream 45 and upstream 15. It has
                // the same role as the heating pivot, and every column 3 fill below reads it
                // directly.
                int liPivotCOPEcs = 4;
                int colPivotCOPEcs = 3;


                // Same certified path as heating, but checked against the 7 by 7 lengths and the
                // ECS temperature selections.
                if (DataGenerateurThermodynamiqueEcs.Statut_Donnee == E_Existe_Valeur_Certifiee.OUI)
                {

                    if (DataGenerateurThermodynamiqueEcs.Performance.GetLength(0) != TAValLengthEcs)
                        throw new InputDataException("Générateur thermodynamique (nom:" + DataGenerateurThermodynamiqueEcs.Name + "): la matrice des performances doit avoir " + TAValLengthEcs + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamiqueEcs.Performance.GetLength(1) != TAmLengthEcs)
                        throw new InputDataException("Générateur thermodynamique (nom:" + DataGenerateurThermodynamiqueEcs.Name + "): la matrice des performances doit avoir " + TAmLengthEcs + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamiqueEcs.Pabs.GetLength(0) != TAValLengthEcs)
                        throw new InputDataException("La matrice des puissances absorbées doit avoir " + TAValLengthEcs + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamiqueEcs.Pabs.GetLength(1) != TAmLengthEcs)
                        throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + TAmLengthEcs + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamiqueEcs.COR.GetLength(0) != TAValLengthEcs)
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + TAValLengthEcs + " lignes pour cette machine. Cf. Méthode Section 10.21");
                    if (DataGenerateurThermodynamiqueEcs.COR.GetLength(1) != TAmLengthEcs)
                        throw new InputDataException("La matrice des indiateurs de certification doit avoir " + TAmLengthEcs + " colonnes pour cette machine. Cf. Méthode Section 10.21");



                    if (DataGenerateurThermodynamiqueEcs.Performance[liPivotCOPEcs, colPivotCOPEcs] == 0)
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    if (DataGenerateurThermodynamiqueEcs.Pabs[liPivotCOPEcs, colPivotCOPEcs] == 0)
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                    // Avant de continuer, on vérifie que les bonnes valeurs sont remplies dans les matrices (pour l'autoconsommation une vérification est faite dans outils prepro RT)
                    var TAvVect = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs((int)DataGenerateurThermodynamiqueEcs.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs);
                    // The ECS validation uses the ECS variants of the extract functions, fed from
                    // the ECS selection fields of the input.
                    var TAmVect = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs((int)DataGenerateurThermodynamiqueEcs.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs);
                    if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamiqueEcs.Performance, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont, TAvVect, TAmVect))
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                    if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamiqueEcs.Pabs, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont, TAvVect, TAmVect))
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                    if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamiqueEcs.COR, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont, TAvVect, TAmVect))
                        throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                    for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances.GetLength(0); i++)
                    {
                        for (int j = 0; j < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances.GetLength(1); j++)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] = DataGenerateurThermodynamiqueEcs.Performance[i, j];
                    }


                    for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                    {
                        for (int j = 0; j < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = DataGenerateurThermodynamiqueEcs.Pabs[i, j];
                    }

                    // On applique le 10% de déceté de performance pour les extrapolés
                    for (int i = 0; i < DataGenerateurThermodynamiqueEcs.COR.GetLength(0); i++)
                    {
                        for (int j = 0; j < DataGenerateurThermodynamiqueEcs.COR.GetLength(1); j++)
                        {
                            // Same COR rule as heating: 2 derates the copied COP by 10%, 1 keeps
                            // it, and any other value is accepted only on a zero cell.
                            if (DataGenerateurThermodynamiqueEcs.COR[i, j] == 2)
                                DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] * 0.9;
                            else if (DataGenerateurThermodynamiqueEcs.COR[i, j] != 1 && DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] != 0)
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }

                }
                else if (DataGenerateurThermodynamiqueEcs.Statut_Donnee == E_Existe_Valeur_Certifiee.NON)
                {



                    // On check si la puissance absorbée est bien complétée
                    if (DataGenerateurThermodynamiqueEcs.Val_Pabs != 0)
                    {
                        // Val_Pabs is again in kW: it is stored in W in Pabs_Nom and in kW in the
                        // pivot cell.
                        DataGenerateurThermodynamiqueEcs_Cometh.Pabs_Nom = DataGenerateurThermodynamiqueEcs.Val_Pabs * 1000;
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[liPivotCOPEcs, colPivotCOPEcs] = DataGenerateurThermodynamiqueEcs.Val_Pabs;
                    }
                    else
                    {
                        // A zero ECS Val_Pabs throws, with the ECS input attached to the
                        // exception.
                        throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", DataGenerateurThermodynamiqueEcs);
                    }


                    if (DataGenerateurThermodynamiqueEcs.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.DECLAREE)
                    {
                        if (DataGenerateurThermodynamiqueEcs.Val_Cop == 0)
                            throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", DataGenerateurThermodynamiqueEcs);
                        // A declared ECS COP is cut to 80% and capped at 2.46. Val_Cop 3 gives
                        // Math.Min(2.4, 2.46) = 2.4, and Val_Cop 4 gives 2.46.
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[liPivotCOPEcs, colPivotCOPEcs] = Math.Min(0.8 * DataGenerateurThermodynamiqueEcs.Val_Cop, CopDefautAvGe35Am15Ecs);
                    }
                    else
                    {
                        // Without a declaration, 0.8 * 2.46 = 1.968 is used as the ECS pivot COP.
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[liPivotCOPEcs, colPivotCOPEcs] = 0.8 * CopDefautAvGe35Am15Ecs;
                    }
                }

                // Pn_Gen for ECS in W, with the same ordering constraint as heating. With a 2 kW
                // pivot and the 1.968 default, this gives 2 * 1.968 * 1000 = 3936 W.
                DataGenerateurThermodynamiqueEcs_Cometh.Pn_Gen = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[liPivotCOPEcs, colPivotCOPEcs] * DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[liPivotCOPEcs, colPivotCOPEcs] * 1000;


                // Application des valeurs de défaut si la valeur souhaitée est vide

                // ---PERFORMANCE Défauts ---------------------------------------------------------------------------

                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[0, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[0, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffEirAv15Ecs;
                // With a pivot of 2.0, column 3 from row 0 to row 6 becomes 3.6, 3.2, 2.8, 2.4,
                // 2.0, 1.6 and 1.2. The row 0 line just above uses the 1.8 ratio.
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[1, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[1, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAve0Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[2, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[2, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAvw35Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[3, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[3, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAvw45Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[5, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[5, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAvw15Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[6, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[6, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffEirAv5Ecs;


                // Rows fill columns 0 to 6 except column 3, so this relies on the 7-column grid
                // set above.
                for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Aval; i++)
                {
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 0] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 0] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAm0Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 1] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 1] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAm5Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 2] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 2] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAm10Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 4] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 4] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAm20Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 5] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 5] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAm25Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 6] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 6] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAm30Ecs;
                }

                // ---PUISSANCE ABSORBEE Défauts ---------------------------------------------------------------------------

                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAve0Ecs;
                // With a 2 kW pivot, power column 3 from row 0 to row 6 becomes 2.8, 2.6, 2.4,
                // 2.2, 2, 1.8 and 1.6.
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv15Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv35Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv55Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv25Ecs;
                if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv5Ecs;



                // Row fill for ECS absorbed power over seven columns. It runs after power column 3
                // is complete.
                for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Aval; i++)
                {
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm0Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm5Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm10Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm20Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm25Ecs;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 6] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 6] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm30Ecs;

                }

                // On passe les puissances absorbée ECS de kW à W
                for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Aval; i++)
                {
                    // All ECS power cells go from kW to W after every fill. Pn_Gen has already
                    // been computed by this point.
                    for (int j = 0; j < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Amont; j++)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }


                // ---------------------------------------------------------------------------------------------------------------









                DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Chauffage =
                    DataGenerateurThermodynamiqueChauffage;
                // Both sub-generators are attached only once they are complete. The master fields
                // set after the branch read from them.
                DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Ecs =
                    DataGenerateurThermodynamiqueEcs_Cometh;
            }
            else
            {
                // Generic matrix case: heating is delegated to Create_Generateur_Thermodynamique,
                // and only ECS is built here, on a 7 by 6 grid with its own defaults.
                if(DataGenerateurThermodynamiqueDoubleService.Sys_Thermo_ds == E_Systeme_Thermodynamique_Electrique_DoubleService.MATRICE_GENERIQUE)
                {
                    // The delegated result is cast to the heating type. An object of another type
                    // makes the cast throw InvalidCastException.
                    DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Chauffage =
                    (COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)
                    Create_Generateur_Thermodynamique(DataGenerateurThermodynamiqueDoubleService.Generateur_Thermodynamique_Electrique_Chauffage);

                    //Création du générateur ECS
                    // Récupération des données de la machine
                    var DataGenerateurThermodynamiqueEcs = aT_Data_Generateur_Thermodynamique.Generateur_Thermodynamique_Electrique_Ecs;

                    // Créer l'élément de classe mère dont héritera le générateur d'ECS
                    COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS DataGenerateurThermodynamiqueEcs_Cometh = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs.COMETH_Data_Generateur_Thermodynamique_Elec_ECS();

                    // Copier les éléments de la classe mère commune pour le générateur d'ECS
                    DataGenerateurThermodynamiqueEcs_Cometh.Index = DataGenerateurThermodynamiqueEcs.Index;
                    // This ECS build follows the first branch's ECS steps. It differs in its grid,
                    // its default COP, its row ratios and the temperature selection fields it
                    // validates against.
                    DataGenerateurThermodynamiqueEcs_Cometh.Name = DataGenerateurThermodynamiqueEcs.Name;

                    // Implémenter les éléments quelque soit les statuts de données
                    Copy_Generateur_Thermodynamique_Algo_RT(DataGenerateurThermodynamiqueEcs, DataGenerateurThermodynamiqueEcs_Cometh);


                    // ---AC Valeur thermodynamique Défauts---------------------------------------------------------------------------

                    double CopDefautAvGe35Am15 = 2.64;

                    // Ratios for the performance fill along column 3 in this branch.
                    double ExpCoeffAirExtAvw45 = 1.2;
                    // These match the first branch's ECS column ratios, and all of them again read
                    // row 4.
                    double ExpCoeffAirExtAvw35 = 1.4;
                    double ExpCoeffAirExtAvw15 = 0.8;
                    double ExpCoeffAirExtAve0 = 1.6;
                    double ExpCoeffEirAv5 = 0.6;
                    double ExpCoeffEirAv15 = 1.8;

                    // Absorbed-power column 3 ratios, with the same values as the first branch's
                    // ECS: row 0 times 1.4 down to row 6 times 0.8.
                    double ExpCoeffLiAv55 = 1.1;
                    double ExpCoeffLiAv35 = 1.2;
                    double ExpCoeffLiAv25 = 0.9;
                    double ExpCoeffLiAv15 = 1.3;
                    double ExpCoeffLiAv5 = 0.8;
                    double ExpCoeffLiAve0 = 1.4;

                    // Per-column performance ratios in this branch. Columns 4 and 5 have a
                    // ratio of 1, so they repeat column 3.
                    double ExpCoeffLiAvg65Amg30 = 0.8;
                    // With 2.0 in column 3, the empty columns 0, 1 and 2 become 1.6, 1.68 and
                    // 1.72.
                    double ExpCoeffLiAvg65Am25 = 0.84;
                    double ExpCoeffLiAvg65Am20 = 0.86;
                    double ExpCoeffLiAvg65Am15 = 1;
                    double ExpCoeffLiAvg65Am10 = 1;

                    //Puissances absorbées pour données de puissance avec DT=10°C
                    double PabsAm100 = 0.67;
                    // These locals reuse the heating ratio names from the first branch, but with
                    // other values, and they exist only inside this block.
                    double PabsAm15 = 0.78;
                    double PabsAm10 = 0.89;
                    double PabsAm5 = 1.11;
                    double PabsAm0 = 1.22;

                    //Affectation des valeurs d'entrée --------------------------------------------------------------------------- 
                    // Type générateur
                    DataGenerateurThermodynamiqueEcs_Cometh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.THERMODYNAMIQUE_ELECTRIQUE_ECS;
                    // Id fluide aval
                    DataGenerateurThermodynamiqueEcs_Cometh.Id_Fl_Aval = E_Id_Fluide.EAU_LIQUIDE_CHAUFFE;
                    // Conditions de températures utilisées dans les matrices suivantes (l'ordre n'a pas d'importance)
                    DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval = new double[7] { 5, 15, 25, 35, 45, 55, 65 };
                    // Six upstream temperatures starting at 5, so column 3 here is upstream 20.
                    // Certified ECS matrices must therefore have 7 rows and 6 columns.
                    DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont = new double[6] { 5, 10, 15, 20, 25, 30};
                    int TAValLength = DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval.Length;
                    int TAmLength = DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont.Length;
                    // Matrice des données thermodynamiques de la machine en entrée avec comme configuration : Moyenne, Petite, Grande. Ici Grande.
                    InitializeMatriceCOMETHData(DataGenerateurThermodynamiqueEcs, DataGenerateurThermodynamiqueEcs_Cometh);
                    // ---------------------------------------------------------------------------------------------------------------


                    // Affectation de la température maximale aval (point de calcul en température aval le plus élevé)
                    DataGenerateurThermodynamiqueEcs_Cometh.Theta_Max_Av = DataGenerateurThermodynamiqueEcs.Theta_Max_Av;
                    // Affectation de la température minimale amont (point de calcul en température amont le plus élevé) : inutile pour ces machines
                    DataGenerateurThermodynamiqueEcs_Cometh.Theta_Min_Am = DataGenerateurThermodynamiqueEcs.Theta_Min_Am;


                    // Pivot row 4 and column 3, which is downstream 45 and upstream 20 in this
                    // grid.
                    int liPivotCOP = 4;
                    int colPivotCOP = 3;


                    // Certified path with the same steps and COR rule as the other ECS build,
                    // checked against 7 by 6.
                    if (DataGenerateurThermodynamiqueEcs.Statut_Donnee == E_Existe_Valeur_Certifiee.OUI)
                    {

                        if (DataGenerateurThermodynamiqueEcs.Performance.GetLength(0) != TAValLength)
                            throw new InputDataException("Générateur thermodynamique (nom:" + DataGenerateurThermodynamiqueEcs.Name + "): la matrice des performances doit avoir " + TAValLength + " lignes pour cette machine. Cf. Méthode Section 10.21");
                        if (DataGenerateurThermodynamiqueEcs.Performance.GetLength(1) != TAmLength)
                            throw new InputDataException("Générateur thermodynamique (nom:" + DataGenerateurThermodynamiqueEcs.Name + "): la matrice des performances doit avoir " + TAmLength + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                        if (DataGenerateurThermodynamiqueEcs.Pabs.GetLength(0) != TAValLength)
                            throw new InputDataException("La matrice des puissances absorbées doit avoir " + TAValLength + " lignes pour cette machine. Cf. Méthode Section 10.21");
                        if (DataGenerateurThermodynamiqueEcs.Pabs.GetLength(1) != TAmLength)
                            throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + TAmLength + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                        if (DataGenerateurThermodynamiqueEcs.COR.GetLength(0) != TAValLength)
                            throw new InputDataException("La matrice des indiateurs de certification doit avoir " + TAValLength + " lignes pour cette machine. Cf. Méthode Section 10.21");
                        if (DataGenerateurThermodynamiqueEcs.COR.GetLength(1) != TAmLength)
                            throw new InputDataException("La matrice des indiateurs de certification doit avoir " + TAmLength + " colonnes pour cette machine. Cf. Méthode Section 10.21");



                        if (DataGenerateurThermodynamiqueEcs.Performance[liPivotCOP, colPivotCOP] == 0)
                            throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                        if (DataGenerateurThermodynamiqueEcs.Pabs[liPivotCOP, colPivotCOP] == 0)
                            throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                        // Avant de continuer, on vérifie que les bonnes valeurs sont remplies dans les matrices (pour l'autoconsommation une vérification est faite dans outils prepro RT)
                        var TAvVect = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Eau_Ecs((int)DataGenerateurThermodynamiqueEcs.Theta_Aval_Air_Extrait_Eau_Ecs);
                        // This case reads the Air_Extrait_Eau_Ecs selection fields and extract
                        // functions, not the Air_Extrait_Air_Exterieur ones.
                        var TAmVect = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Eau_Ecs((int)DataGenerateurThermodynamiqueEcs.Theta_Amont_Air_Extrait_Eau_Ecs);
                        if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamiqueEcs.Performance, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont, TAvVect, TAmVect))
                            throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");

                        if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamiqueEcs.Pabs, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont, TAvVect, TAmVect))
                            throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");

                        if (!new Outils_Prepro_Generateur().checkValeursDefauts(DataGenerateurThermodynamiqueEcs.COR, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Aval, DataGenerateurThermodynamiqueEcs_Cometh.Val_Temp_Amont, TAvVect, TAmVect))
                            throw new InputDataException("Générateur: " + DataGenerateurThermodynamiqueEcs.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                        for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances.GetLength(0); i++)
                        {
                            for (int j = 0; j < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances.GetLength(1); j++)
                                DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] = DataGenerateurThermodynamiqueEcs.Performance[i, j];
                        }


                        for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                        {
                            for (int j = 0; j < DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = DataGenerateurThermodynamiqueEcs.Pabs[i, j];
                        }

                        // On applique le 10% de déceté de performance pour les extrapolés
                        for (int i = 0; i < DataGenerateurThermodynamiqueEcs.COR.GetLength(0); i++)
                        {
                            for (int j = 0; j < DataGenerateurThermodynamiqueEcs.COR.GetLength(1); j++)
                            {
                                // COR 2 derates the copied COP by 10%, 1 keeps it, and any other
                                // value passes only on a zero cell.
                                if (DataGenerateurThermodynamiqueEcs.COR[i, j] == 2)
                                    DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] * 0.9;
                                else if (DataGenerateurThermodynamiqueEcs.COR[i, j] != 1 && DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, j] != 0)
                                    throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                            }
                        }

                    }
                    else if (DataGenerateurThermodynamiqueEcs.Statut_Donnee == E_Existe_Valeur_Certifiee.NON)
                    {


                        // On check si la puissance absorbée est bien complétée
                        if (DataGenerateurThermodynamiqueEcs.Val_Pabs != 0)
                        {
                            // Val_Pabs in kW: stored in W in Pabs_Nom and in kW in the pivot cell.
                            DataGenerateurThermodynamiqueEcs_Cometh.Pabs_Nom = DataGenerateurThermodynamiqueEcs.Val_Pabs * 1000;
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[liPivotCOP, colPivotCOP] = DataGenerateurThermodynamiqueEcs.Val_Pabs;
                        }
                        else
                        {
                            // A zero Val_Pabs throws, because every power default and Pn_Gen scale
                            // from this pivot.
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", DataGenerateurThermodynamiqueEcs);
                        }

                        if (DataGenerateurThermodynamiqueEcs.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.DECLAREE)
                        {
                            if (DataGenerateurThermodynamiqueEcs.Val_Cop == 0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", DataGenerateurThermodynamiqueEcs);
                            // The declared COP is cut to 80% and capped at 2.64. Val_Cop 3 gives
                            // 2.4, and Val_Cop 4 gives 2.64.
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[liPivotCOP, colPivotCOP] = Math.Min(0.8 * DataGenerateurThermodynamiqueEcs.Val_Cop, CopDefautAvGe35Am15);
                        }
                        else
                        {
                            // Without a declaration, the pivot COP is 0.8 * 2.64 = 2.112.
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[liPivotCOP, colPivotCOP] = 0.8 * CopDefautAvGe35Am15;
                        }
                    }

                    // With a 2 kW pivot and the 2.112 default, Pn_Gen is 2 * 2.112 * 1000 = 4224
                    // W.
                    DataGenerateurThermodynamiqueEcs_Cometh.Pn_Gen = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[liPivotCOP, colPivotCOP] * DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[liPivotCOP, colPivotCOP] * 1000;


                    // Application des valeurs de défaut si la valeur souhaitée est vide

                    // ---PERFORMANCE Défauts ---------------------------------------------------------------------------

                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[0, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[0, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffEirAv15;
                    // Column 3 reads row 4 only. With 2.112 in the pivot, row 1 becomes 3.3792,
                    // and row 0 just above becomes 3.8016.
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[1, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[1, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAve0;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[2, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[2, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAvw35;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[3, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[3, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAvw45;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[5, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[5, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffAirExtAvw15;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[6, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[6, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[4, 3] * ExpCoeffEirAv5;


                    // This grid has only columns 0 to 5. Empty columns 4 and 5 get ratio 1 and
                    // take the column 3 value unchanged.
                    for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Aval; i++)
                    {
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 0] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 0] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAvg65Amg30;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 1] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 1] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAvg65Am25;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 2] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 2] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAvg65Am20;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 4] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 4] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAvg65Am15;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 5] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 5] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Performances[i, 3] * ExpCoeffLiAvg65Am10;
                    }

                    // ---PUISSANCE ABSORBEE Défauts ---------------------------------------------------------------------------

                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAve0;
                    // The absorbed power column uses the ExpCoeffLiAv ratios, each applied to the
                    // row 4 power.
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv15;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv35;
                    // With a 2 kW pivot, rows 1, 2 and 3 of power column 3 become 2.6, 2.4 and 2.2
                    // kW, and rows 5 and 6 become 1.8 and 1.6.
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv55;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv25;
                    if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0)
                        DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * ExpCoeffLiAv5;



                    // The absorbed power rows use the PabsAm ratios. Example with a column 3
                    // value of 2 kW: 1.34, 1.56, 1.78, 2, 2.22, 2.44.
                    for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Aval; i++)
                    {
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm100;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm15;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm10;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm5;
                        if (DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * PabsAm0;

                    }

                    // On passe les puissances absorbée ECS de kW à W
                    for (int i = 0; i < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Aval; i++)
                    {
                        // Conversion to W over Nb_Temp_Amont columns. Pn_Gen was already computed
                        // from the kW pivot times 1000.
                        for (int j = 0; j < DataGenerateurThermodynamiqueEcs_Cometh.Nb_Temp_Amont; j++)
                            DataGenerateurThermodynamiqueEcs_Cometh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                    }


                    // ---------------------------------------------------------------------------------------------------------------



                    DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Ecs =
                        DataGenerateurThermodynamiqueEcs_Cometh;

                }
                else
                {
                    // Any Sys_Thermo_ds value other than the two handled cases throws, with the
                    // whole input attached to the exception.
                    throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aT_Data_Generateur_Thermodynamique);
                }

            }

            

            // Remplissage des données génériques de la classe parent
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_Parent_Production_Stockage = aT_Data_Generateur_Thermodynamique.Id_Parent_Production_Stockage;

            // Type générateur thermodynamique electrique chauffage et ECS simultannées
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_type = E_Generateur.THERMODYNAMIQUE_ELECTRIQUE_CHAUFFAGE_ET_ECS;
            // The master's downstream fluid is read from the heating sub-generator, so both
            // branches must have attached one before this line. In the generic case it is whatever
            // Create_Generateur_Thermodynamique set.
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_Fl_Aval = DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            // Affectation du RDIM
            DataGenerateurThermodynamiqueDoubleService_Cometh.Rdim = DataGenerateurThermodynamiqueDoubleService.Rdim;
            // The master's Index and Name come from the double-service input itself and are
            // separate from the sub-generators' own.
            DataGenerateurThermodynamiqueDoubleService_Cometh.Index = DataGenerateurThermodynamiqueDoubleService.Index;
            DataGenerateurThermodynamiqueDoubleService_Cometh.Name = DataGenerateurThermodynamiqueDoubleService.Name;
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_Fl_Amont = DataGenerateurThermodynamiqueDoubleService.Id_Fl_Amont;
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_Source_Amont = DataGenerateurThermodynamiqueDoubleService.Id_Source_Amont;
            // Heating and ECS priorities are copied as given; nothing in this method checks or
            // orders them.
            DataGenerateurThermodynamiqueDoubleService_Cometh.Idpriorite_Ch = DataGenerateurThermodynamiqueDoubleService.Idpriorite_Ch;

            DataGenerateurThermodynamiqueDoubleService_Cometh.Idpriorite_Ecs = DataGenerateurThermodynamiqueDoubleService.Idpriorite_Ecs;

            // Attribution des niveaux de production stockage sur les éléments communs aux 2 types d'usage du générateur et spécifiques du simulateur RT
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_En_Gen = E_Id_En_Gen.ELECTRIQUE;
            // These values are the same for every double-service generator whatever the branch:
            // electric energy and Ret_Gnr 0.6.
            DataGenerateurThermodynamiqueDoubleService_Cometh.Ret_Gnr = 0.6;

            // Attribution des systèmes thermodynamiques identifiés à l'élément maitre
            DataGenerateurThermodynamiqueDoubleService_Cometh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.THERMODYNAMIQUE_ELECTRIQUE_CHAUFFAGE_ET_ECS;
            // The master gets two downstream temperatures: the first ECS one and the last heating
            // one, indexed with the heating Nb_Temp_Aval. In the first branch, if that count
            // matches its five temperatures, the result is {5, 60}.
            DataGenerateurThermodynamiqueDoubleService_Cometh.Val_Temp_Aval = new double[] {
                            DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Ecs.Val_Temp_Aval[0],
                            DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Chauffage.Val_Temp_Aval[DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Chauffage.Nb_Temp_Aval-1]
                        };
            // Le nombre de températures aval correspond à 2 lignes d'une même matrice (on garde les matrices distinctes pour rester dans la structure de calcul initialement développée). Les 2 lignes retenue sont la première et la dernière de la matrice des machines ECS et CHAUFFAGE respectivement
            DataGenerateurThermodynamiqueDoubleService_Cometh.Nb_Temp_Aval = 2;


            // Affectation du RDIM au results
            DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Chauffage.Rdim = DataGenerateurThermodynamiqueDoubleService.Rdim;
            // Rdim goes to the master and to both sub-generators, replacing any value already
            // present on the delegated heating object.
            DataGenerateurThermodynamiqueDoubleService_Cometh.Generateur_Thermo_Ecs.Rdim = DataGenerateurThermodynamiqueDoubleService.Rdim;

            // Returns the master with both sub-generators attached, typed as the base generator.
            return DataGenerateurThermodynamiqueDoubleService_Cometh;
        }
    }

}
