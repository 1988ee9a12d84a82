// Brought from 046_RE2020 (Services/PreProcessing/Prepro_Generateur_Service.Thermodynamique_Elec.cs): Create_Generateur_Thermodynamique, which
// Prepro_Generateur_Service's callers use and only that version holds; namespaces RE2020.* -> RT2012.Prepro_RT / COMETH.
using System;
using System.Linq;
using RT2012.Entree;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {

       

        /// <summary>
        /// Builds the engine-side generator from the declared data. Id_FouGen_Mod picks a heating,
        /// hot-water or cooling object, then the system type picks a sub-case. Each sub-case fixes
        /// its temperature axes, its pivot cell and its cap ppemaxp0. It then fills every zero cell
        /// of the performance and absorbed-power tables from the pivot with fixed coefficients. An
        /// unsupported mode or system type throws InputDataException, so the method never returns
        /// null.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique)
        {
            // Per-system cap on the pivot performance. A declared pivot COP is derated by 0.8 and
            // clipped to this cap. With no declared COP the pivot becomes 0.8 × ppemaxp0, which is
            // 2.8 for ppemaxp0 = 3.5.
            double ppemaxp0;
            // The pivot position is held as an int[] so that Array.GetValue and SetValue can
            // address a 2-D cell: index 0 is the aval (row) position and index 1 the amont
            // (column) position. Only the ground-source cases use it.
            int[] pivot = new int[2];
            PointPivot pp = aRT_Generateur_Thermodynamique.PositionValeurPivot;
            pivot[0] = pp.PosAval;
            pivot[1] = pp.PosAmont;
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                // Heating result, filled per system type below and returned only from this block.
                COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage pTh = new COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage();

                pTh.Index = aRT_Generateur_Thermodynamique.Index;
                pTh.Name = aRT_Generateur_Thermodynamique.Name;
                // RE2020-only part left out: the parent production-storage id (absent from RT2012's generator input).

                // This runs before the switch, so any field the switch assigns afterwards
                // overrides what the copy set.
                Copy_Generateur_Thermodynamique_Algo_RT(aRT_Generateur_Thermodynamique, pTh);

                // Only the air-recycle case reads this value, and it overwrites it from Pabs_Nom
                // before use.
                double Pac_condensation = 0.50;
				// Column-2 factor of the air-recycle performance rows. It reads the same row's
				// column 3, so a column-3 value of 2.8 gives 2.24, whatever Pabs_Nom is.
				const double Pac_condensation_taux_respect_theta_bivalence = 0.8;

				// Row fill-in coefficients read only by the air-recycle case; every other case
				// declares its own local constants.
				const double Pac_val_coef_theta_amont_cop = 1.25;
				// Unlike the other row factors, this one multiplies column 1, not column 3, to
				// give column 0. A column-1 value of 1.68 therefore gives 1.344.
				const double Pac_mul_coef_theta_ecs_amont_cop = 0.8;

				// Column-1 factor for the air-recycle absorbed-power rows. A column-3 value of 2.0
				// gives 1.72.
				const double Pac_val_coef_theta_amont_pabs = 0.860;
				// Column-2 factor for the air-recycle absorbed-power rows. A column-3 value of 2.0
				// gives 1.9.
				const double Pac_val_coef_theta_ecs_amont_pabs = 0.950;
				// Column-4 factor for the air-recycle absorbed-power rows, the only row factor
				// above 1. A column-3 value of 2.0 gives 2.26.
				const double Pac_mul_coef_theta_ecs_amont_pabs = 1.130;
				// Column-0 factor for the air-recycle absorbed-power rows. It is applied to column
				// 1 of the same row, so a column-1 value of 1.72 gives 1.5824.
				const double Pac_mul_coef_theta_ecs_amont_pabs_moyen = 0.920;

				// The shared matrix builders fill these through ref. Each must come back non-null,
				// because calling Clone() on a null array throws NullReferenceException.
				double[] Gv_Pac_inv_Theta_Depart, Gv_Pac_inv_Theta_Entree;
                // These null starting values are what the ref parameters carry into a builder. The
                // inline cases never read or write these four variables.
                Gv_Pac_inv_Theta_Depart = Gv_Pac_inv_Theta_Entree = null;
                // One pair of table variables serves every builder call in this branch, because
                // the switch runs exactly one case per call.
                double[,] PerfGvChauffage, pAbsECS;
                PerfGvChauffage = pAbsECS =  null;

                // The switch reads only this heating field. A value with no matching case label
                // reaches default and throws, so pTh is never returned half built.
                E_Systeme_Thermodynamique_Chauffage systeme_thermo_chauffage_selon_modele = aRT_Generateur_Thermodynamique.Sys_Thermo_Ch;
                switch (systeme_thermo_chauffage_selon_modele)
                {
                    // Air-to-water heating hands the axes, both tables and the pivot rules to the
                    // shared builder. Here it only sets the cap, the output fluid and the two
                    // temperature bounds.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_air_eau:
                        {
                            // The cap is passed to the helper, which applies the pivot rules
                            // itself.
                            ppemaxp0 = 3.5;

                            // Id_Fou_Gen and Id_Fl_Aval are set in each case, not once per mode,
                            // because the output fluid changes with the system: water here, air in
                            // the air-side cases.
                            pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                            pTh.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // Heating and hot water copy the downstream maximum and the upstream
                            // minimum. The cooling cases copy the opposite pair.
                            pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                            pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                            // The helper validates the input and builds both axes and both tables;
                            // this case only copies its results.
                            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ch(
                                aRT_Generateur_Thermodynamique.Name,
                                (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
                                aRT_Generateur_Thermodynamique.Val_Pabs,
                                aRT_Generateur_Thermodynamique.Val_Cop,
                                ppemaxp0,
                                aRT_Generateur_Thermodynamique.Pabs,
                                aRT_Generateur_Thermodynamique.Performance,
                                aRT_Generateur_Thermodynamique.COR,
                                ref Gv_Pac_inv_Theta_Depart,
                                ref Gv_Pac_inv_Theta_Entree,
                                ref PerfGvChauffage,
                                ref pAbsECS,
                                (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Ch,
                                (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Ch);
                            // Clone gives pTh its own arrays, independent of anything the helper
                            // keeps through its shared instance.
                            pTh.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
                            // The builder's departure axis becomes Val_Temp_Amont and its entry
                            // axis becomes Val_Temp_Aval. The counts below and the [aval, amont]
                            // read at [1,3] rely on this pairing, so swapping the two would
                            // transpose every index.
                            pTh.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
                            // Clone on a double[,] returns a new rectangular array of the same
                            // shape. Its cells are value copies, so later writes to pTh's table
                            // leave the builder's array unchanged.
                            pTh.Matrice_Performances = (double[,])PerfGvChauffage.Clone();
                            pTh.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
                            // The counts come from the returned axes, so the engine sees
                            // dimensions that match the tables.
                            pTh.Nb_Temp_Amont = pTh.Val_Temp_Amont.Length;
                            pTh.Nb_Temp_Aval = pTh.Val_Temp_Aval.Length;
                            // The pivot for this system is [1,3]. No factor of 1000 is applied
                            // here, unlike the inline cases, so Pabs_Nom and Pn_Gen carry whatever
                            // scale the helper's tables have.
                            pTh.Pabs_Nom = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                            // The product of the pivot absorbed power and the pivot performance.
                            // Cells of 2.0 and 2.8 at [1,3] give 5.6, in whatever unit the
                            // builder's absorbed-power table uses.
                            pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pTh.Matrice_Performances[1, 3];

                        }
                        break;

                    // Air-recycle heating builds its tables inline, in this order: fixed axes,
                    // table initialisation, then the certified copy or the uncertified pivot, then
                    // Pn_Gen, the pivot-column fill, the row fill and the final ×1000 pass on
                    // absorbed power.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_air_exterieur_air_recycle:
                        {
                            // Only the uncertified branch reads the cap. The certified branch
                            // takes its pivot straight from the declared table and never consults
                            // ppemaxp0.
                            ppemaxp0 = 3.5;

                            // Pivot-column factors relative to [3,3], applied as: row 0 ×1.3, row
                            // 1 ×1.2, row 2 ×1.1, row 4 ×0.9.
                            const double Pac_val_coef_theta_depart_perf__22 = 1.1;
                            // Row-2 factor of the performance pivot column: a pivot of 2.8 gives
                            // 3.08.
                            const double Pac_val_coef_theta_depart_perf__7 = 0.9;
                            // Row-1 factor of the performance pivot column: a pivot of 2.8 gives
                            // 3.36.
                            const double Pac_val_coef_theta_depart_perf_7 = 1.2;
                            // Row-0 factor of the performance pivot column, the largest of the
                            // four: a pivot of 2.8 gives 3.64.
                            const double Pac_val_coef_theta_depart_perf_18 = 1.3;

                            // Absorbed-power pivot-column factors: row 0 ×1.15, row 1 ×1.1, row 2
                            // ×1.05, row 4 ×0.95.
                            const double Pac_val_coef_theta_depart_perf_18_corr_grid_souple = 1.05;
                            // Row-4 factor of the absorbed-power pivot column: a pivot of 2.0
                            // gives 1.9.
                            const double Pac_val_coef_theta_depart_perf_18_trois_mois = 0.95;

                            // Row-1 factor of the absorbed-power pivot column: a pivot of 2.0
                            // gives 2.2.
                            const double Pac_val_coef_theta_depart_Pabs_18 = 1.1;
                            // Row-0 factor of the absorbed-power pivot column: a pivot of 2.0
                            // gives 2.3.
                            const double Pac_val_coef_theta_depart_Pabs_18_mul_coef = 1.15;

                            pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                            // Air is the output fluid for this and the other air-side heating
                            // cases. The water-output cases set Eau instead.
                            pTh.Id_Fl_Aval = E_Id_Fluide.Air;
                            // Five amont and five aval temperatures. The fill-in writes column 4
                            // and row 4, so both axes must keep at least five entries.
                            pTh.Val_Temp_Amont = new double[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
                            pTh.Val_Temp_Aval = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
                            // This call must stay after the axis assignments. The copy loops below
                            // take their bounds from the tables pTh holds afterwards.
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pTh);
                            pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                            pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                            // Certified or measured data: the declared tables are taken cell by
                            // cell, and only cells left at zero are filled afterwards, so every
                            // declared value survives. If Statut_Donnee is neither handled value,
                            // neither branch runs and the pivot cells keep what
                            // InitializeMatriceCOMETHData left.
                            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                            {
                                // The pivot [3,3] must be non-zero in both Pabs and Performance.
                                // Every default cell is a multiple of the pivot, so a zero pivot
                                // would leave the whole table at zero. Pabs_Nom is the pivot ×
                                // 1000, so 2.0 gives 2000.
                                if (aRT_Generateur_Thermodynamique.Pabs[3, 3] != 0)
                                {
                                    // On these axes the pivot [3,3] pairs aval 20.0 with amont
                                    // 7.0. Pabs_Nom is written before the performance pivot is
                                    // checked; if that check throws, pTh is never returned, so the
                                    // partial assignment cannot escape.
                                    pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 3] * 1000.0;
                                }
                                else
                                    throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                // Here the performance pivot is only tested, not stored. The copy
                                // loop below carries it into pTh together with every other
                                // declared cell.
                                if (aRT_Generateur_Thermodynamique.Performance[3, 3] == 0.0)
                                    throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);

                                // The declared temperature codes, cast from enums, select which
                                // amont and aval temperatures the input is expected to cover.
                                int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle;
                                // Both codes are enum values cast to int. Each picks, in its
                                // extractor below, the subset of aval or amont temperatures that
                                // the declared tables are expected to fill.
                                int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle;

                                // Each helper call creates a fresh Outils_Prepro_Generateur, not
                                // InstancePartagee. The two extracted arrays are passed, with
                                // pTh's full axes, to each of the three checks below.
                                Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Exterieur_Air_Recycle(theta_depart);
                                Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Exterieur_Air_Recycle(theta_entres);

                                // Performance, Pabs and COR all go through the same check against
                                // the selected temperatures, and a false result rejects the input.
                                // The checks run before any copy into pTh.
                                bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
                                bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
                                bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

                                // All three check results are computed before any is tested. When
                                // several tables fail, the Performance message is the one raised.
                                if (!isOkaypremierB1)
                                    throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                if (!isOkaypremierB2)
                                    throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                                if (!isOkaypremierB3)
                                    throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                                // The copy takes its bounds from pTh's table. The input Pabs must
                                // therefore be at least that large in each dimension, or indexing
                                // throws IndexOutOfRangeException; this case checks no dimensions
                                // itself.
                                for (int i = 0; i < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                                {
                                    for (int j = 0; j < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                    {
                                        // A declared zero is copied as zero and later treated as
                                        // missing by the fill-in. Every non-zero declared value is
                                        // kept exactly until the final scaling.
                                        pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                    }
                                }
                                // Same bounds rule as the Pabs copy. COR is checked above but not
                                // copied into pTh in this case.
                                for (int i = 0; i < pTh.Matrice_Performances.GetLength(0); i++)
                                {
                                    for (int j = 0; j < pTh.Matrice_Performances.GetLength(1); j++)
                                    {
                                        pTh.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
                                    }
                                }

                                // The correction touches the performance table only, after the
                                // copy and before the fill-in, so the defaults below derive from
                                // the corrected values.
                                AppliqueCorrectionSiNonCertifie(pTh.Matrice_Performances, aRT_Generateur_Thermodynamique);

                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                            {
                                // Uncertified data: only the absorbed-power pivot comes from
                                // Val_Pabs, and every other cell of both tables comes from the
                                // fill-in. Val_Pabs = 0 is rejected because every derived cell
                                // scales with it.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // The declared value is multiplied by 1000 for Pabs_Nom only:
                                    // Val_Pabs 2.0 gives 2000, while the table cell below keeps
                                    // 2.0 until the scaling pass.
                                    pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    // Only the pivot cell is written here. The fill-in then treats
                                    // every cell still at zero as missing and derives it from this
                                    // pivot.
                                    pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                }
                                else
                                    throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                // A declared COP becomes 0.8 × Val_Cop capped at ppemaxp0: Val_Cop
                                // 4.0 gives 3.2, and Val_Cop 5.0 gives min(4.0, 3.5) = 3.5. A
                                // declared zero is rejected. An undeclared COP gives 0.8 × 3.5 =
                                // 2.8.
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    // Val_Cop is read only when the COP is declared. With an
                                    // undeclared COP its value, zero or not, has no effect.
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
                                        throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
                                    pTh.Matrice_Performances[3, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
                                }
                                else
                                {
                                    pTh.Matrice_Performances[3, 3] = 0.8 * ppemaxp0;
                                }
                            }

                            // Pn_Gen is taken here, before any fill-in and before the final ×1000
                            // on the table, so the pivot absorbed power is scaled once by the
                            // explicit factor: 2.0 × 2.8 × 1000 = 5600. Computed after the scaling
                            // loop, the 1000 would be counted twice.
                            pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * pTh.Matrice_Performances[3, 3] * 1000.0;

							// Pabs_Nom has already been multiplied by 1000 here, so the threshold
							// compares the scaled value. A pivot of 2.0 gives 2000 and the factor
							// 0.6; only a pivot below 0.1 gives 0.5.
							if (pTh.Pabs_Nom < 100.0)
								Pac_condensation = 0.5;
							else
								Pac_condensation = 0.6;

							// The pivot column is filled first: rows 0, 1, 2 and 4 of column 3
							// come from [3,3]. This must precede the row loop, which reads column
							// 3 of every row. With a pivot of 2.8 the results are 3.64, 3.36, 3.08
							// and 2.52.
							if (pTh.Matrice_Performances[0, 3] == 0.0)
								pTh.Matrice_Performances[0, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf_18;

							// Each of these four pivot-column statements reads only [3,3], so
							// their order among themselves does not matter.
							if (pTh.Matrice_Performances[1, 3] == 0.0)
								pTh.Matrice_Performances[1, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf_7;

							if (pTh.Matrice_Performances[2, 3] == 0.0)
								pTh.Matrice_Performances[2, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf__22;

							if (pTh.Matrice_Performances[4, 3] == 0.0)
								pTh.Matrice_Performances[4, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf__7;

							// Each row's other columns then come from that row's column-3 value.
							// Column 0 is derived from column 1, so column 1 must be filled
							// earlier in the same pass. Row 3 with 2.8 and a factor of 0.6 gives
							// col1 1.68, col2 2.24, col4 3.5 and col0 1.344.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// Column 1 uses the factor chosen from Pabs_Nom above, so the same
								// column-3 value gives 0.5 or 0.6 times itself depending on the
								// absorbed-power pivot. Column 3 at 2.8 gives 1.4 or 1.68.
								if (pTh.Matrice_Performances[i, 1] == 0.0)
									pTh.Matrice_Performances[i, 1] = pTh.Matrice_Performances[i, 3] * Pac_condensation;

								if (pTh.Matrice_Performances[i, 2] == 0.0)
									pTh.Matrice_Performances[i, 2] = pTh.Matrice_Performances[i, 3] * Pac_condensation_taux_respect_theta_bivalence;

								// Column 4 is the only performance row cell derived above column 3
								// here. 2.8 gives 3.5.
								if (pTh.Matrice_Performances[i, 4] == 0.0)
									pTh.Matrice_Performances[i, 4] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_amont_cop;

								// When column 1 was declared rather than derived, column 0 follows
								// that declared value, not column 3.
								if (pTh.Matrice_Performances[i, 0] == 0.0)
									pTh.Matrice_Performances[i, 0] = pTh.Matrice_Performances[i, 1] * Pac_mul_coef_theta_ecs_amont_cop;
							}

							// Absorbed power follows the same two-step scheme with its own
							// factors. These cells stay in the input's scale until the loop below.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_val_coef_theta_depart_Pabs_18_mul_coef;

							// As for performance, each of the four absorbed-power pivot-column
							// cells reads only [3,3], so they are independent of one another.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_val_coef_theta_depart_Pabs_18;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_val_coef_theta_depart_perf_18_corr_grid_souple;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_val_coef_theta_depart_perf_18_trois_mois;

							// Row 3 with a pivot of 2.0 gives col1 1.72, col2 1.9, col4 2.26, and
							// col0 = 1.72 × 0.92 = 1.5824.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// All row cells except column 0 derive from column 3. Column 0
								// derives from column 1, so column 1 must be filled first within
								// each iteration.
								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_amont_pabs;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_ecs_amont_pabs;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_ecs_amont_pabs;

								// Column 0 is derived from the column-1 value set two statements
								// earlier in the same pass, or from a declared column 1 if it was
								// non-zero.
								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_ecs_amont_pabs_moyen;
							}
							// Scales the whole absorbed-power table by 1000 once, after every cell
							// is filled, so copied and derived cells share the scale of Pabs_Nom.
							// The performance table is never scaled.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// The inner bound is Nb_Temp_Amont. Each cell of the five-column
								// table is multiplied exactly once, whether it was declared or
								// derived.
								for (int j = 0; j < pTh.Nb_Temp_Amont; j++)
								{
									// A pivot of 2.0 becomes 2000 here, matching Pabs_Nom. A
									// derived cell of 2.3 becomes 2300.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
								}
							}
						}
                        break;

                    // Exhaust-air to fresh-air heating repeats the air-recycle layout with its own
                    // factors. There is no Pabs_Nom-dependent factor: every row cell here uses a
                    // fixed coefficient of column 3.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_air_neuf:
                        {
							// Lower cap for this system: the default pivot is 0.8 × 2.5 = 2.0.
							ppemaxp0 = 2.5;
							// Applied as: pivot column rows 0, 1, 2, 4 ×1.3, ×1.2, ×1.1, ×0.8; row
							// cells col0 ×0.7, col1 ×0.8, col2 ×0.9, col4 ×1.1.
							const double Pac_val_coef_theta_depart_perf_22_mul_coef = 1.2;
							// Row-2 factor of the performance pivot column: a pivot of 2.0 gives
							// 2.2.
							const double Pac_val_coef_theta_depart_perf_22 = 1.1;
							// Two constants share this line. The 0.8 is the row-4 factor and the
							// 1.3 the row-0 factor of the performance pivot column.
							const double Pac_mul_coef_theta_depart_perf_18 = 0.8; const double Pac_val_coef_theta_depart_perf_7 = 1.3;
							// Column-2 factor of the performance rows: a column-3 value of 2.0
							// gives 1.8.
							const double Pac_val_coef_theta_depart_perf_7_corr = 0.9;
							// Column-4 factor of the performance rows: a column-3 value of 2.0
							// gives 2.2.
							const double Pac_val_coef_theta_depart_Pabs_22_mul_coef = 1.1;
							// Column-1 factor of the performance rows: a column-3 value of 2.0
							// gives 1.6.
							const double Pac_val_coef_theta_depart_Pabs_18 = 0.8;
							// Column-0 factor of the performance rows: a column-3 value of 2.0
							// gives 1.4.
							const double Pac_val_coef_theta_depart_Pabs_7 = 0.7;
							// Row-1 factor of the absorbed-power pivot column: a pivot of 1.5
							// gives 1.71.
							const double Pac_mul_coef_theta_respect_perf_Pabs_corr_22_7 = 1.14;
							// Row-2 factor of the absorbed-power pivot column: a pivot of 1.5
							// gives 1.575.
							const double Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr = 1.05;
							// Row-4 factor of the absorbed-power pivot column: a pivot of 1.5
							// gives 1.305.
							const double Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_22_7 = 0.87;
							// Row-0 factor of the absorbed-power pivot column: a pivot of 1.5
							// gives 1.83.
							const double Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_3m = 1.22;
							// Column-2 factor of the absorbed-power rows: a column-3 value of 1.5
							// gives 1.425.
							const double Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_corr = 0.95;
							// Column-4 factor of the absorbed-power rows: a column-3 value of 1.5
							// gives 1.575.
							const double Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_3m_corr = 1.05;
							// Column-1 factor of the absorbed-power rows: a column-3 value of 1.5
							// gives 1.35.
							const double Pac_mul_coef_theta_depart_perf_18_mul_corr = 0.9;
							// Column-0 factor of the absorbed-power rows: a column-3 value of 1.5
							// gives 1.275.
							const double Pac_mul_coef_theta_depart_perf_18_mul_corr_22_7 = 0.85;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Air;
							// The axes are the reverse of the air-recycle case: amont runs 5 to 25
							// and aval runs −15 to 20, with the pivot still at [3,3].
							pTh.Val_Temp_Amont = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
							pTh.Val_Temp_Aval = new double[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
							InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pTh);
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

							// Same certified and uncertified scheme as the air-recycle case, with
							// the same pivot cell.
							if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
							{
								// On these axes the pivot [3,3] pairs aval 7.0 with amont 20.0. As
								// in the air-recycle case, the absorbed-power pivot is checked and
								// stored before the performance pivot is checked.
								if (aRT_Generateur_Thermodynamique.Pabs[3, 3] != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 3] * 1000.0;
								}
								else
									throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

								if (aRT_Generateur_Thermodynamique.Performance[3, 3] == 0.0)
									throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);

								// The codes and extractors are this system's own. Taking them from
								// another system would select a different set of expected
								// temperatures for the checks below.
								int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Air_Neuf;
								int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Air_Neuf;

								Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Neuf(theta_depart);
								Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Neuf(theta_entres);

								bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

								if (!isOkaypremierB1)
									throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB2)
									throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB3)
									throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

								// The copy runs over pTh's table bounds. Unlike the
								// exhaust-air-to-water case, this case checks no input sizes, so a
								// declared table smaller than pTh's fails here with
								// IndexOutOfRangeException.
								for (int i = 0; i < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
									{
										pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
									}
								}
								for (int i = 0; i < pTh.Matrice_Performances.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Performances.GetLength(1); j++)
									{
										pTh.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
									}
								}

								// The correction receives only the performance table and the input
								// generator. The copied absorbed-power table is not passed to it.
								AppliqueCorrectionSiNonCertifie(pTh.Matrice_Performances, aRT_Generateur_Thermodynamique);

							}
							else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
							{
								// Val_Pabs 1.5 gives Pabs_Nom 1500 and a raw pivot cell of 1.5,
								// which the final pass later turns into 1500 as well.
								if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
								}
								else
									throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
								if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
								{
									if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
										throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
									// Val_Cop 2.0 gives min(1.6, 2.5) = 1.6. Val_Cop 4.0 gives
									// min(3.2, 2.5), so the pivot is held at the cap of 2.5.
									pTh.Matrice_Performances[3, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
								}
								else
								{
									// An undeclared COP gives 0.8 × 2.5 = 2.0, the lowest default
									// pivot among the heating cases here.
									pTh.Matrice_Performances[3, 3] = 0.8 * ppemaxp0;
								}
							}

							// Computed before the fill-in and the scaling. Val_Pabs 1.5 with a
							// declared Val_Cop of 2.0 gives 1.5 × min(1.6, 2.5) × 1000 = 2400.
							pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * pTh.Matrice_Performances[3, 3] * 1000.0;

							// With a pivot of 2.0, rows 0, 1, 2 and 4 of column 3 become 2.6, 2.4,
							// 2.2 and 1.6.
							if (pTh.Matrice_Performances[0, 3] == 0.0)
								pTh.Matrice_Performances[0, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf_7;

							// Each pivot-column statement reads only [3,3], so they can run in any
							// order. All of them must finish before the row loop.
							if (pTh.Matrice_Performances[1, 3] == 0.0)
								pTh.Matrice_Performances[1, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf_22_mul_coef;

							if (pTh.Matrice_Performances[2, 3] == 0.0)
								pTh.Matrice_Performances[2, 3] = pTh.Matrice_Performances[3, 3] * Pac_val_coef_theta_depart_perf_22;

							if (pTh.Matrice_Performances[4, 3] == 0.0)
								pTh.Matrice_Performances[4, 3] = pTh.Matrice_Performances[3, 3] * Pac_mul_coef_theta_depart_perf_18;

							// Every row cell here reads only column 3, so their order within the
							// row does not matter, but the pivot column must be complete first.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 3 at 2.0, a fully empty row becomes 1.4, 1.6, 1.8,
								// 2.0, 2.2 across columns 0 to 4.
								if (pTh.Matrice_Performances[i, 0] == 0.0)
									pTh.Matrice_Performances[i, 0] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_Pabs_7;

								if (pTh.Matrice_Performances[i, 1] == 0.0)
									pTh.Matrice_Performances[i, 1] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_Pabs_18;

								if (pTh.Matrice_Performances[i, 2] == 0.0)
									pTh.Matrice_Performances[i, 2] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_perf_7_corr;

								if (pTh.Matrice_Performances[i, 4] == 0.0)
									pTh.Matrice_Performances[i, 4] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_Pabs_22_mul_coef;
							}

							// Absorbed-power pivot column: rows 0, 1, 2 and 4 take ×1.22, ×1.14,
							// ×1.05 and ×0.87 of [3,3].
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_3m;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_mul_coef_theta_respect_perf_Pabs_corr_22_7;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_22_7;

							// Row cells: col0 ×0.85, col1 ×0.9, col2 ×0.95, col4 ×1.05 of column
							// 3.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 3 at 1.5, a fully empty row becomes 1.275, 1.35,
								// 1.425, 1.5, 1.575 across columns 0 to 4.
								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_18_mul_corr_22_7;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_18_mul_corr;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_corr;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_18_mul_Pabs_18_corr_3m_corr;
							}
							// Single ×1000 pass once every cell is set; Pn_Gen was taken before
							// it.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								for (int j = 0; j < pTh.Nb_Temp_Amont; j++)
								{
									// A pivot of 1.5 becomes 1500, equal to the Pabs_Nom set in
									// the uncertified branch.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

								}
							}

						}
                        break;

                    // Exhaust-air to water heating is built inline. It adds explicit size checks
                    // on all three declared tables and, in the certified branch, derates
                    // performance through its own COR loop instead of calling
                    // AppliqueCorrectionSiNonCertifie.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_eau:
                        {
                            // Cap for this system; the default pivot is 0.8 × 3.1 = 2.48.
                            ppemaxp0 = 3.1;

                            const double Pac_mul_coef_theta_depart_perf_42_5 = 0.8;
							// Factor from [2,3] to [3,3] in the performance chain: 1.984 gives
							// 1.5872.
							const double Pac_mul_coef_theta_depart_perf_32_5 = 0.8;
							// Factor from the pivot [1,3] to [0,3] in the performance chain: 2.48
							// gives 2.728.
							const double Pac_val_coef_theta_depart_perf_18 = 1.1;
							// Used twice in the performance chain: [2,3] from [1,3] and [4,3] from
							// [3,3]. 2.48 gives 1.984, and 1.5872 gives 1.26976.
							const double Pac_mul_coef_theta_depart_perf_18_mul = 0.8;
							// Used in the absorbed-power chain, not for performance: [2,3] is 0.9
							// × [1,3], so 1.5 gives 1.35.
							const double Pac_val_coef_theta_depart_perf_7 = 0.9;
							// Factor from [2,3] to [3,3] in the absorbed-power chain: 1.35 gives
							// 1.23525.
							const double Pac_val_coef_theta_depart_perf_7_div_32_5 = 0.915;
							// Factor from the pivot [1,3] to [0,3] in the absorbed-power chain:
							// 1.5 gives 1.635.
							const double Pac_val_coef_theta_depart_Pabs_18 = 1.09;
							// Factor from [3,3] to [4,3] in the absorbed-power chain: 1.23525
							// gives about 1.1241.
							const double Pac_val_coef_theta_depart_Pabs_7 = 0.91;
							// Column-0 factor of the performance rows: 2.48 gives 1.984.
							const double Pac_val_coef_theta_depart_42_5 = 0.8;
							// Column-1 factor of the performance rows: 2.48 gives 2.0832.
							const double Pac_val_coef_theta_depart_18 = 0.84;
							// Column-2 factor of the performance rows: 2.48 gives 2.1328.
							const double Pac_val_coef_theta_depart_18_mul_Pabs = 0.86;
							// Column-4 factor of the performance rows, 1.0, so column 4 copies
							// column 3 unless it was declared.
							const double Pac_val_coef_theta_depart_7 = 1.0;
							// Column-0 factor of the absorbed-power rows: 1.5 gives 1.005.
							const double Pac_val_coef_theta_depart_7_Pabs = 0.67;
							// Column-1 factor of the absorbed-power rows: 1.5 gives 1.17.
							const double Pac_val_coef_theta_depart_42_5_Pabs = 0.78;
							// Column-2 factor of the absorbed-power rows: 1.5 gives 1.335.
							const double Pac_val_coef_theta_depart_32_5_Pabs = 0.89;
							// Column-4 factor of the absorbed-power rows: 1.5 gives 1.665.
							const double Pac_val_coef_theta_depart_18_Pabs = 1.11;

                            pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                            pTh.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // Water outlet axis from 23.5 to 60. The pivot is [1,3] here, not
                            // [3,3] as in the air cases.
                            pTh.Val_Temp_Amont = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
                            // The pivot [1,3] pairs aval 32.5 with amont 20.0.
                            pTh.Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };
                            // Expected input sizes, checked explicitly in the certified branch
                            // before any indexing.
                            int size_aval = pTh.Val_Temp_Aval.Length;
                            // Both sizes come from the axes set just above, so the size checks
                            // follow any change to these axes.
                            int size_amont = pTh.Val_Temp_Amont.Length;
                            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pTh);
                            pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                            pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                            // Named pivot indices, used for validation, the uncertified defaults
                            // and Pn_Gen. The fill-in below uses literal indices, so a change here
                            // must be mirrored there.
                            int indice_pivot_aval = 1;
							int indice_pivot_amont = 3;

							// Certified data takes a different path here. It checks sizes first,
							// then the pivots, then the temperature coverage, then copies the
							// tables and finally applies COR.
							if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                            {
                                // The six size checks come before any indexing. A wrongly sized
                                // table then gets a message naming the expected count, instead of
                                // an IndexOutOfRangeException at the pivot read or the copy.
                                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != size_aval)
                                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name +
                                        "): la matrice des performances doit avoir " + size_aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != size_amont)
                                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name +
                                        "): la matrice des performances doit avoir " + size_amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != size_aval)
                                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + size_aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != size_amont)
                                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + size_amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                                // COR is size-checked too, because the derating loop below walks
                                // COR's own bounds and uses them to index pTh's performance table.
                                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != size_aval)
                                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + size_aval + " lignes pour cette machine. Cf. Méthode Section 10.21");
                                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != size_amont)
                                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + size_amont + " colonnes pour cette machine. Cf. Méthode Section 10.21");
                                // The pivots are read only after the size checks, which guarantee
                                // that [1,3] is in range.
                                if (aRT_Generateur_Thermodynamique.Performance[indice_pivot_aval, indice_pivot_amont] == 0.0)
                                    throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                                // Here the performance pivot is checked before the absorbed-power
                                // pivot, the reverse of the air cases. A table with both pivots at
                                // zero reports the performance message.
                                if (aRT_Generateur_Thermodynamique.Pabs[indice_pivot_aval, indice_pivot_amont] == 0.0)
                                    throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                                // A declared pivot of 1.5 gives Pabs_Nom 1500. It is written only
                                // after both pivot checks pass.
                                pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[indice_pivot_aval, indice_pivot_amont] * 1000.0;

                                // The declared codes select the temperatures the input must cover;
                                // the checks below reject non-zero cells outside them.
                                // RT2012's input gives the downstream (water) temperatures of this machine on the air/water axis, as 024's
                                // Create_Matrices_Pac_air_extrait_eau_Ch reads them.
                                double[] Temps_Aval_Air_Extrait_Eau = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Eau_Ch((int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Ch);
                                // The amont temperatures come from this system's exhaust-air
                                // extractor and the aval ones from the air-to-water heating
                                // extractor, each keyed by its own declared code.
                                double[] Temps_Amont_Air_Extrait_Eau = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Eau_Ch((int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Eau_Ch);

                                // The checks receive the raw declared tables, before any copy or
                                // COR derating.
                                bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, Temps_Aval_Air_Extrait_Eau, Temps_Amont_Air_Extrait_Eau);
                                bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, Temps_Aval_Air_Extrait_Eau, Temps_Amont_Air_Extrait_Eau);
                                bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, Temps_Aval_Air_Extrait_Eau, Temps_Amont_Air_Extrait_Eau);

                                // As in the other cases, all three results are computed first, so
                                // the Performance message takes precedence when several checks
                                // fail.
                                if (!isOkaypremierB1)
                                    throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                                if (!isOkaypremierB2)
                                    throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                                if (!isOkaypremierB3)
                                    throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");

                                // Performance and Pabs are copied independently, so their order
                                // does not matter; the COR pass below needs the performance copy
                                // done.
                                for (int i = 0; i < pTh.Matrice_Performances.GetLength(0); i++)
                                {
                                    for (int j = 0; j < pTh.Matrice_Performances.GetLength(1); j++)
                                    {
                                        pTh.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
                                    }
                                }
                                for (int i = 0; i < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                                {
                                    for (int j = 0; j < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                    {
                                        // A declared zero stays zero and is later treated as
                                        // missing. The size checks above make the input table
                                        // exactly five by five.
                                        pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                    }
                                }


                                // COR marks each cell. A value of 2 derates the copied performance
                                // by 10% (3.0 becomes 2.7) and a value of 1 keeps it. Any other
                                // code throws only where the performance cell is non-zero, so
                                // empty cells may carry any COR value. This runs before the
                                // fill-in, so the defaults derive from the derated values.
                                for (int i = 0; i < aRT_Generateur_Thermodynamique.COR.GetLength(0); i++)
                                {
                                    for (int j = 0; j < aRT_Generateur_Thermodynamique.COR.GetLength(1); j++)
                                    {
                                        // The comparisons are exact. A COR of 2.0 on a performance
                                        // of 3.0 gives 2.7, a COR of 1.0 keeps 3.0, and a COR of 0
                                        // or 1.5 on that cell throws. A COR of 2.0 on an empty
                                        // cell leaves it at zero, which the fill-in then replaces
                                        // with an underated default.
                                        if (aRT_Generateur_Thermodynamique.COR[i, j] == 2.0)
                                            pTh.Matrice_Performances[i, j] = pTh.Matrice_Performances[i, j] * 0.90;
                                        else if (aRT_Generateur_Thermodynamique.COR[i, j] != 1.0 && pTh.Matrice_Performances[i, j] != 0.0)
                                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

                                    }
                                }
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                            {
                                // Uncertified data: same rules as the air cases, applied at the
                                // named pivot.
                                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                                {
                                    // Val_Pabs 1.5 gives Pabs_Nom 1500 and a raw pivot cell of 1.5
                                    // at [1,3].
                                    pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                    pTh.Matrice_Puissance_Absorbee_Pleine_Charge[indice_pivot_aval, indice_pivot_amont] = aRT_Generateur_Thermodynamique.Val_Pabs;
                                }
                                else
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                                {
                                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
                                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                    // Val_Cop 3.5 gives min(2.8, 3.1) = 2.8; without a declared
                                    // COP the pivot is 2.48.
                                    pTh.Matrice_Performances[indice_pivot_aval, indice_pivot_amont] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
                                }
                                else
                                {
                                    pTh.Matrice_Performances[indice_pivot_aval, indice_pivot_amont] = 0.8 * ppemaxp0;
                                }
                            }


                            // Taken before the fill-in and scaling: 1.5 × 2.48 × 1000 = 3720.
                            pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[indice_pivot_aval, indice_pivot_amont] * pTh.Matrice_Performances[indice_pivot_aval, indice_pivot_amont] * 1000.0;

							// The pivot column fills as a chain: [0,3] and [2,3] come from [1,3],
							// then [3,3] from [2,3] and [4,3] from [3,3], so the statement order
							// matters. With a pivot of 2.48 the results are 2.728, 1.984, 1.5872
							// and 1.26976.
							if (pTh.Matrice_Performances[0, 3] == 0.0)
								pTh.Matrice_Performances[0, 3] = pTh.Matrice_Performances[1, 3] * Pac_val_coef_theta_depart_perf_18;

							// [2,3] reads the pivot [1,3] directly. It must run before [3,3],
							// which is derived from it.
							if (pTh.Matrice_Performances[2, 3] == 0.0)
								pTh.Matrice_Performances[2, 3] = pTh.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_18_mul;

							// [3,3] reads [2,3], filled just above or declared. A declared [2,3]
							// of 2.0 gives 1.6 here.
							if (pTh.Matrice_Performances[3, 3] == 0.0)
								pTh.Matrice_Performances[3, 3] = pTh.Matrice_Performances[2, 3] * Pac_mul_coef_theta_depart_perf_32_5;

							// [4,3] reads [3,3], so a declared [3,3] carries the chain forward
							// from that declared value.
							if (pTh.Matrice_Performances[4, 3] == 0.0)
								pTh.Matrice_Performances[4, 3] = pTh.Matrice_Performances[3, 3] * Pac_mul_coef_theta_depart_perf_18_mul;

							// Row cells from column 3: col0 ×0.8, col1 ×0.84, col2 ×0.86, col4
							// ×1.0, so col4 simply repeats column 3.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 3 at 2.48, an empty row becomes 1.984, 2.0832,
								// 2.1328, 2.48, 2.48 across columns 0 to 4.
								if (pTh.Matrice_Performances[i, 0] == 0.0)
									pTh.Matrice_Performances[i, 0] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_42_5;

								if (pTh.Matrice_Performances[i, 1] == 0.0)
									pTh.Matrice_Performances[i, 1] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_18;

								if (pTh.Matrice_Performances[i, 2] == 0.0)
									pTh.Matrice_Performances[i, 2] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_18_mul_Pabs;

								if (pTh.Matrice_Performances[i, 4] == 0.0)
									pTh.Matrice_Performances[i, 4] = pTh.Matrice_Performances[i, 3] * Pac_val_coef_theta_depart_7;
							}

							// Another chain. With a pivot of 1.5: [0,3] 1.635, [2,3] 1.35, [3,3]
							// 1.35 × 0.915 = 1.23525, [4,3] about 1.1241.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_val_coef_theta_depart_Pabs_18;

							// [2,3] reuses the 0.9 constant declared among the performance
							// factors. A constant's name does not tie it to one table.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_val_coef_theta_depart_perf_7;

							// [3,3] reads [2,3], so this statement must stay after the [2,3] one.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pac_val_coef_theta_depart_perf_7_div_32_5;

							// The last link of the chain: [4,3] reads [3,3], so 1.23525 gives
							// about 1.1241.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pac_val_coef_theta_depart_Pabs_7;

							// Row cells: col0 ×0.67, col1 ×0.78, col2 ×0.89, col4 ×1.11 of column
							// 3.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 3 at 1.5, an empty row becomes 1.005, 1.17, 1.335,
								// 1.5, 1.665 across columns 0 to 4.
								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_7_Pabs;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_42_5_Pabs;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_32_5_Pabs;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_18_Pabs;
							}
							// The ×1000 pass comes last, after Pn_Gen.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								for (int j = 0; j < pTh.Nb_Temp_Amont; j++)
								{
									// A chained cell of 1.23525 becomes 1235.25. Pn_Gen keeps the
									// unscaled pivot times its own single factor of 1000.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
								}
							}

						}
                        break;

                    // Groundwater-to-water heating is delegated to the shared builder with a cap
                    // of 4.7, the highest cap among the heating cases here.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_eau:
                        {
							// Cap passed to the helper; the pivot rules are applied there.
							ppemaxp0 = 4.7;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Eau;
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


							// The last two arguments are the groundwater-to-water temperature
							// codes. The builder receives the cap and the raw declared tables and
							// returns all four arrays through ref.
							Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ch(
								aRT_Generateur_Thermodynamique.Name,
								(int)aRT_Generateur_Thermodynamique.Statut_Donnee,
								(int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
								aRT_Generateur_Thermodynamique.Val_Pabs,
								aRT_Generateur_Thermodynamique.Val_Cop,
								ppemaxp0,
								aRT_Generateur_Thermodynamique.Pabs,
								aRT_Generateur_Thermodynamique.Performance,
								aRT_Generateur_Thermodynamique.COR,
								ref Gv_Pac_inv_Theta_Depart,
								ref Gv_Pac_inv_Theta_Entree,
								ref PerfGvChauffage,
								ref pAbsECS,
								(int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Eau,
								(int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Eau);
							// As in the air-to-water case, the departure axis becomes amont and
							// the entry axis aval.
							pTh.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
							pTh.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
							pTh.Matrice_Performances = (double[,])PerfGvChauffage.Clone();
							pTh.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
							pTh.Nb_Temp_Amont = pTh.Val_Temp_Amont.Length;
							pTh.Nb_Temp_Aval = pTh.Val_Temp_Aval.Length;
							// For this system the pivot is read back at [1,1], with no factor of
							// 1000 applied here.
							pTh.Pabs_Nom = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1];
							// Pivot cells of 2.0 and 3.76 at [1,1] give 7.52, in the builder
							// table's own unit.
							pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * pTh.Matrice_Performances[1, 1];
						}
                        break;

                    // Glycol-water-to-water heating: another delegated case, with a cap of 3.7 and
                    // the glycol-water temperature codes.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_eau_glycolee_eau:
                        {
							ppemaxp0 = 3.7;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Eau;
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


							Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ch(
								aRT_Generateur_Thermodynamique.Name,
								(int)aRT_Generateur_Thermodynamique.Statut_Donnee,
								(int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
								aRT_Generateur_Thermodynamique.Val_Pabs,
								aRT_Generateur_Thermodynamique.Val_Cop,
								ppemaxp0,
								aRT_Generateur_Thermodynamique.Pabs,
								aRT_Generateur_Thermodynamique.Performance,
								aRT_Generateur_Thermodynamique.COR,
								ref Gv_Pac_inv_Theta_Depart,
								ref Gv_Pac_inv_Theta_Entree,
								ref PerfGvChauffage,
								ref pAbsECS,
								(int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Glycolee_Eau,
								(int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);
							pTh.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
							pTh.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
							pTh.Matrice_Performances = (double[,])PerfGvChauffage.Clone();
							pTh.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
							pTh.Nb_Temp_Amont = pTh.Val_Temp_Amont.Length;
							pTh.Nb_Temp_Aval = pTh.Val_Temp_Aval.Length;
							// Same pivot cell [1,1] as the groundwater case, again without a
							// factor of 1000 here.
							pTh.Pabs_Nom = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1];
							// Read back at [1,1], the same cell as the groundwater case: 2.0 and
							// 2.96 give 5.92 in the builder table's unit.
							pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * pTh.Matrice_Performances[1, 1];
						}
                        break;

                    // Groundwater-to-air heating is built inline on a five by four table. The
                    // pivot column is column 1, so the row fill reads column 1, not column 3.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_nappe_air:
                        {
							// Cap for this system; the default pivot is 2.8.
							ppemaxp0 = 3.5;

							// Row-2 factor of the performance pivot column 1: 2.8 gives 3.08.
							const double Pac_val_coef_theta_depart_perf_8_8 = 1.1;
							// Row-4 factor of the performance pivot column 1: 2.8 gives 2.52.
							const double Pac_val_coef_theta_depart_perf_8_8_corr = 0.9;
							// Row-1 factor of the performance pivot column 1: 2.8 gives 3.36.
							const double Pac_val_coef_theta_depart_perf_13_5 = 1.2;
							// Row-0 factor of the performance pivot column 1: 2.8 gives 3.64.
							const double Pac_val_coef_theta_depart_perf_18_5 = 1.3;
							// Column-0 factor of the performance rows, applied to column 1.
							const double Pac_val_coef_theta_depart_perf_8_8_corr_5_10 = 0.9;
							// Column-2 factor of the performance rows, applied to column 1.
							const double Pac_val_coef_theta_depart_perf_8_8_corr_22_25 = 1.1;
							// Column-3 factor of the performance rows, applied to column 1.
							const double Pac_val_coef_theta_depart_perf_13_5_5_10 = 1.2;
							// Row-2 factor of the absorbed-power pivot column 1: 2.0 gives 2.1.
							const double Pac_val_coef_theta_depart_perf_13_5_15 = 1.05;
							// Row-4 factor of the absorbed-power pivot column 1: 2.0 gives 1.9.
							const double Pac_val_coef_theta_depart_perf_13_5_20_25 = 0.95;
							// Row-1 factor of the absorbed-power pivot column 1: 2.0 gives 2.2.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_5_10 = 1.1;
							// Row-0 factor of the absorbed-power pivot column 1: 2.0 gives 2.3.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_15_25 = 1.15;
							// Column-0 factor of the absorbed-power rows, applied to column 1.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_22_25 = 0.95;
							// Column-2 factor of the absorbed-power rows, applied to column 1.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_20 = 1.05;
							// Column-3 factor of the absorbed-power rows, applied to column 1.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_15 = 1.1;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Air;
							// Only four amont temperatures, so columns run 0 to 3 and the pivot is
							// [3,1].
							pTh.Val_Temp_Amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
							// The pivot [3,1] pairs aval 20.0 with amont 8.5.
							pTh.Val_Temp_Aval = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
							InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pTh);
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

							// Same scheme as the other inline cases, with the pivot at [3,1].
							if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
							{
								// The absorbed-power pivot is checked and stored first, then the
								// performance pivot is checked, as in the other inline air cases.
								if (aRT_Generateur_Thermodynamique.Pabs[3, 1] != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 1] * 1000.0;
								}
								else
									throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

								if (aRT_Generateur_Thermodynamique.Performance[3, 1] == 0.0)
									throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);

								// These are this system's own codes and extractors. The checks
								// below compare the declared tables against pTh's four-column
								// amont axis.
								int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Air;
								int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Air;

								Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Nappe_Air(theta_depart);
								Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Nappe_Air(theta_entres);

								bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

								if (!isOkaypremierB1)
									throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB2)
									throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB3)
									throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

								// The copy runs over pTh's five by four bounds. A declared table
								// smaller than that throws IndexOutOfRangeException here.
								for (int i = 0; i < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
									{
										pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
									}
								}
								for (int i = 0; i < pTh.Matrice_Performances.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Performances.GetLength(1); j++)
									{
										pTh.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
									}
								}

								AppliqueCorrectionSiNonCertifie(pTh.Matrice_Performances, aRT_Generateur_Thermodynamique);

							}
							else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
							{
								if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
									// The raw Val_Pabs goes to [3,1]. Pabs_Nom holds it ×1000, and
									// the table cell reaches that scale only in the final pass.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
								}
								else
									throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
								if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
								{
									if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
										throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
									// Val_Cop 4.0 gives 3.2. Val_Cop 5.0 gives min(4.0, 3.5) =
									// 3.5.
									pTh.Matrice_Performances[3, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
								}
								else
								{
									pTh.Matrice_Performances[3, 1] = 0.8 * ppemaxp0;
								}
							}

							// Taken before the fill-in and scaling: 2.0 × 2.8 × 1000 = 5600.
							pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * pTh.Matrice_Performances[3, 1] * 1000.0;

							// Here the pivot column is column 1. Rows 0, 1, 2 and 4 take ×1.3,
							// ×1.2, ×1.1 and ×0.9 of [3,1], so 2.8 gives 3.64, 3.36, 3.08 and
							// 2.52.
							if (pTh.Matrice_Performances[0, 1] == 0.0)
								pTh.Matrice_Performances[0, 1] = pTh.Matrice_Performances[3, 1] * Pac_val_coef_theta_depart_perf_18_5;

							// Each pivot-column statement reads only [3,1], so their order does
							// not matter, but all must precede the row loop.
							if (pTh.Matrice_Performances[1, 1] == 0.0)
								pTh.Matrice_Performances[1, 1] = pTh.Matrice_Performances[3, 1] * Pac_val_coef_theta_depart_perf_13_5;

							if (pTh.Matrice_Performances[2, 1] == 0.0)
								pTh.Matrice_Performances[2, 1] = pTh.Matrice_Performances[3, 1] * Pac_val_coef_theta_depart_perf_8_8;

							if (pTh.Matrice_Performances[4, 1] == 0.0)
								pTh.Matrice_Performances[4, 1] = pTh.Matrice_Performances[3, 1] * Pac_val_coef_theta_depart_perf_8_8_corr;

							// Rows fill from column 1: col0 ×0.9, col2 ×1.1, col3 ×1.2. Row 3 with
							// 2.8 gives 2.52, 3.08 and 3.36.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// The row loop never writes column 1. Each row's column 1 must
								// already hold a declared or pivot-column value, or its other
								// cells are derived from zero.
								if (pTh.Matrice_Performances[i, 0] == 0.0)
									pTh.Matrice_Performances[i, 0] = pTh.Matrice_Performances[i, 1] * Pac_val_coef_theta_depart_perf_8_8_corr_5_10;

								if (pTh.Matrice_Performances[i, 2] == 0.0)
									pTh.Matrice_Performances[i, 2] = pTh.Matrice_Performances[i, 1] * Pac_val_coef_theta_depart_perf_8_8_corr_22_25;

								if (pTh.Matrice_Performances[i, 3] == 0.0)
									pTh.Matrice_Performances[i, 3] = pTh.Matrice_Performances[i, 1] * Pac_val_coef_theta_depart_perf_13_5_5_10;
							}

							// Absorbed-power column 1: rows 0, 1, 2 and 4 take ×1.15, ×1.1, ×1.05
							// and ×0.95.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_15_25;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_5_10;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_val_coef_theta_depart_perf_13_5_15;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_val_coef_theta_depart_perf_13_5_20_25;

							// Row cells: col0 ×0.95, col2 ×1.05, col3 ×1.1 of column 1.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 1 at 2.0, an empty row becomes 1.9, 2.0, 2.1, 2.2
								// across columns 0 to 3.
								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_22_25;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_20;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_15;
							}
							// The ×1000 pass comes after all cells are filled.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								for (int j = 0; j < pTh.Nb_Temp_Amont; j++)
								{
									// Four columns here, so a pivot of 2.0 and its derived cells
									// become 2000, 1900, 2100 and 2200 in row 3.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

								}
							}
						}
                        break;

                    // Loop-water-to-air heating is built inline on a five by five table. The pivot
                    // sits in column 2, so both fill stages read column 2.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_eau_de_boucle_air:
                        {
							// Cap for this system; the default pivot is 3.2.
							ppemaxp0 = 4.0;

							// Row-2 factor of the performance pivot column 2: 3.2 gives 3.52.
							const double Pac_val_coef_theta_depart_perf_18_5 = 1.1;
							// Row-4 factor of the performance pivot column 2: 3.2 gives 2.88.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef = 0.9;
							// Row-1 factor of the performance pivot column 2: 3.2 gives 3.84.
							const double Pac_val_coef_theta_depart_perf_23_5 = 1.2;
							// Row-0 factor of the performance pivot column 2: 3.2 gives 4.16.
							const double Pac_val_coef_theta_depart_perf_28_5 = 1.3;
							// Column-1 factor of the performance rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_5 = 0.9;
							// Column-3 factor of the performance rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_10 = 1.1;
							// Column-0 factor of the performance rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_18_5_mul_coef_8_5 = 0.8;
							// Column-4 factor of the performance rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_23_5_mul_coef_8_5 = 1.2;
							// Row-2 factor of the absorbed-power pivot column 2.
							const double Pac_val_coef_theta_depart_perf_23_5_mul_coef = 1.05;
							// Row-4 factor of the absorbed-power pivot column 2.
							const double Pac_val_coef_theta_depart_perf_23_5_mul_coef_15 = 0.95;
							// Row-1 factor of the absorbed-power pivot column 2.
							const double Pac_val_coef_theta_depart_perf_23_5_mul_coef_15_15 = 1.1;
							// Row-0 factor of the absorbed-power pivot column 2.
							const double Pac_val_coef_theta_depart_perf_29_5_mul_coef_person = 1.15;
							// Column-1 factor of the absorbed-power rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_29_5_mul_coef_person_25 = 0.95;
							// Column-3 factor of the absorbed-power rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_29_5_mul_coef_person_20_25 = 1.05;
							// Column-0 factor of the absorbed-power rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_29_5_mul_coef_8_5 = 0.9;
							// Column-4 factor of the absorbed-power rows, applied to column 2.
							const double Pac_val_coef_theta_depart_perf_29_5_mul_coef_person_15_15 = 1.1;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Air;
							// Five amont and five aval temperatures; the pivot is [3,2].
							pTh.Val_Temp_Amont = new double[] { 8.5, 13.5, 18.5, 23.5, 28.50 };
							// The pivot [3,2] pairs aval 20.0 with amont 18.5.
							pTh.Val_Temp_Aval = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
							InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pTh);
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
							// Only this case copies Id_Groupe.
							pTh.Id_Groupe = aRT_Generateur_Thermodynamique.Id_Groupe;

							// Same scheme, with the pivot at [3,2].
							if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
							{
								// The absorbed-power pivot at [3,2] must be non-zero. A declared
								// 2.0 gives Pabs_Nom 2000.
								if (aRT_Generateur_Thermodynamique.Pabs[3, 2] != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 2] * 1000.0;
								}
								else
									throw new InputDataException("La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

								if (aRT_Generateur_Thermodynamique.Performance[3, 2] == 0.0)
									throw new InputDataException("La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);

								// This system's own temperature codes. The extractors below turn
								// them into the expected aval and amont subsets.
								int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Boucle_Air;
								int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Boucle_Air;

								Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Boucle_Air(theta_depart);
								Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Boucle_Air(theta_entres);

								bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

								if (!isOkaypremierB1)
									throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB2)
									throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB3)
									throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

								// Same copy rule as the other inline cases: pTh's bounds, with the
								// input table at least five by five.
								for (int i = 0; i < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
									{
										pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
									}
								}
								for (int i = 0; i < pTh.Matrice_Performances.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Performances.GetLength(1); j++)
									{
										pTh.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
									}
								}

								AppliqueCorrectionSiNonCertifie(pTh.Matrice_Performances, aRT_Generateur_Thermodynamique);

							}
							else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
							{
								if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
									// The raw Val_Pabs goes to [3,2]. A value of 2.0 stays 2.0
									// here until the final pass.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = aRT_Generateur_Thermodynamique.Val_Pabs;
								}
								else
									throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
								if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
								{
									if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
										throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
									// Val_Cop 4.0 gives 3.2. Val_Cop 6.0 gives min(4.8, 4.0) =
									// 4.0.
									pTh.Matrice_Performances[3, 2] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
								}
								else
								{
									pTh.Matrice_Performances[3, 2] = 0.8 * ppemaxp0;
								}
							}

							// Taken before the fill-in and scaling: 2.0 × 3.2 × 1000 = 6400.
							pTh.Pn_Gen = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * pTh.Matrice_Performances[3, 2] * 1000.0;

							// Pivot column 2: rows 0, 1, 2 and 4 take ×1.3, ×1.2, ×1.1 and ×0.9,
							// so 3.2 gives 4.16, 3.84, 3.52 and 2.88.
							if (pTh.Matrice_Performances[0, 2] == 0.0)
								pTh.Matrice_Performances[0, 2] = pTh.Matrice_Performances[3, 2] * Pac_val_coef_theta_depart_perf_28_5;

							// The four pivot-column statements read only [3,2] and can run in any
							// order.
							if (pTh.Matrice_Performances[1, 2] == 0.0)
								pTh.Matrice_Performances[1, 2] = pTh.Matrice_Performances[3, 2] * Pac_val_coef_theta_depart_perf_23_5;

							if (pTh.Matrice_Performances[2, 2] == 0.0)
								pTh.Matrice_Performances[2, 2] = pTh.Matrice_Performances[3, 2] * Pac_val_coef_theta_depart_perf_18_5;

							if (pTh.Matrice_Performances[4, 2] == 0.0)
								pTh.Matrice_Performances[4, 2] = pTh.Matrice_Performances[3, 2] * Pac_val_coef_theta_depart_perf_18_5_mul_coef;

							// Row cells from column 2: col0 ×0.8, col1 ×0.9, col3 ×1.1, col4 ×1.2.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 2 at 3.2, an empty row becomes 2.56, 2.88, 3.2,
								// 3.52, 3.84 across columns 0 to 4.
								if (pTh.Matrice_Performances[i, 0] == 0.0)
									pTh.Matrice_Performances[i, 0] = pTh.Matrice_Performances[i, 2] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_8_5;

								if (pTh.Matrice_Performances[i, 1] == 0.0)
									pTh.Matrice_Performances[i, 1] = pTh.Matrice_Performances[i, 2] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_5;

								if (pTh.Matrice_Performances[i, 3] == 0.0)
									pTh.Matrice_Performances[i, 3] = pTh.Matrice_Performances[i, 2] * Pac_val_coef_theta_depart_perf_18_5_mul_coef_10;

								if (pTh.Matrice_Performances[i, 4] == 0.0)
									pTh.Matrice_Performances[i, 4] = pTh.Matrice_Performances[i, 2] * Pac_val_coef_theta_depart_perf_23_5_mul_coef_8_5;
							}

							// Absorbed-power column 2: rows 0, 1, 2 and 4 take ×1.15, ×1.1, ×1.05
							// and ×0.95.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * Pac_val_coef_theta_depart_perf_29_5_mul_coef_person;

							// With a pivot of 2.0, rows 0, 1, 2 and 4 of column 2 become 2.3, 2.2,
							// 2.1 and 1.9.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * Pac_val_coef_theta_depart_perf_23_5_mul_coef_15_15;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * Pac_val_coef_theta_depart_perf_23_5_mul_coef;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] * Pac_val_coef_theta_depart_perf_23_5_mul_coef_15;

							// Row cells: col0 ×0.9, col1 ×0.95, col3 ×1.05, col4 ×1.1 of column 2.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								// With column 2 at 2.0, an empty row becomes 1.8, 1.9, 2.0, 2.1,
								// 2.2 across columns 0 to 4.
								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_val_coef_theta_depart_perf_29_5_mul_coef_8_5;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_val_coef_theta_depart_perf_29_5_mul_coef_person_25;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_val_coef_theta_depart_perf_29_5_mul_coef_person_20_25;

								if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_val_coef_theta_depart_perf_29_5_mul_coef_person_15_15;
							}
							// The ×1000 pass comes after all cells are filled.
							for (int i = 0; i < pTh.Nb_Temp_Aval; i++)
							{
								for (int j = 0; j < pTh.Nb_Temp_Amont; j++)
								{
									// Both Pabs_Nom and the table end in the same scale. Pn_Gen,
									// computed earlier, is not touched.
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
								}
							}
						}
                        break;

                    // Ground-to-water heating is delegated to a static builder. Unlike every other
                    // case, Pn_Gen and Pabs_Nom come back through ref instead of being read from
                    // the tables.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_sol_eau:
                        {
							// Cap passed to the ground-source builder.
							ppemaxp0 = 3.8;
							// Two out values for the builder: ppmax becomes Pn_Gen and Pabspivot
							// becomes Pabs_Nom.
							double ppmax;
							double Pabspivot;
							// The builder writes both values through ref. They become Pn_Gen and
							// Pabs_Nom exactly as returned, with no rescaling here.
							ppmax = 0.0;
							Pabspivot = 0.0;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Eau;
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

							// A static builder, unlike the helpers reached through
							// InstancePartagee. It takes the pivot position from the pivot array
							// rather than a fixed cell.
							Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ch(
								aRT_Generateur_Thermodynamique.Name,
								(int)aRT_Generateur_Thermodynamique.Statut_Donnee,
								(int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
								pivot,
								aRT_Generateur_Thermodynamique.Pabs,
								ref Pabspivot,
								(int)aRT_Generateur_Thermodynamique.Theta_Aval_Sol_Eau_Ch,
								(int)aRT_Generateur_Thermodynamique.Theta_Amont_Sol_Eau_Ch,
								aRT_Generateur_Thermodynamique.Performance,
								ref PerfGvChauffage,
								ref Gv_Pac_inv_Theta_Depart,
								ref Gv_Pac_inv_Theta_Entree,
								aRT_Generateur_Thermodynamique.COR,
								ref pAbsECS,
								aRT_Generateur_Thermodynamique.Val_Pabs,
								aRT_Generateur_Thermodynamique.Val_Cop,
								ppemaxp0,
								ref ppmax);
							// Both values are read only after the call returns. If the builder
							// left them unchanged, they would stay 0.0.
							pTh.Pn_Gen = ppmax;
							pTh.Pabs_Nom = Pabspivot;
							// The same departure-to-amont, entry-to-aval mapping as the other
							// builder cases.
							pTh.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
							pTh.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
							pTh.Matrice_Performances = (double[,])PerfGvChauffage.Clone();
							pTh.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
							// The counts are read from the returned axes, which hold the same
							// lengths as the clones.
							pTh.Nb_Temp_Amont = Gv_Pac_inv_Theta_Depart.Length;
							pTh.Nb_Temp_Aval = Gv_Pac_inv_Theta_Entree.Length;
						}
                        break;

                    // Ground-to-ground heating is built inline on a single-row table. The pivot
                    // position comes from PositionValeurPivot through the pivot array, not from a
                    // fixed cell.
                    case E_Systeme_Thermodynamique_Chauffage.Pac_sol_sol:
                        {
							// Cap for this system; the default pivot is 0.8 × 3.8 = 3.04.
							ppemaxp0 = 3.8;
							// Column-0 factor applied to the pivot: 3.04 gives 2.432.
							const double Pac_val_coef_theta_depart_perf_unique_1 = 0.8;
							// Column-1 factor applied to the pivot: 3.04 gives 2.888.
							const double Pac_val_coef_theta_depart_perf_unique_2 = 0.95;
							// Column-3 factor applied to the pivot: 3.04 gives 3.2528.
							const double Pac_val_coef_theta_depart_perf_unique_3 = 1.07;
							// Column-1 absorbed-power factor. With 1.00 the cell copies the pivot
							// absorbed power.
							const double Pac_mul_coef_theta_amont_perf_unique_3_mul = 1.00;
							// Column-0 absorbed-power factor, also 1.00.
							const double Pac_mul_coef_theta_amont_perf_unique_3_Pabs_mul = 1.00;
							// Column-3 absorbed-power factor, also 1.00.
							const double Pac_mul_coef_theta_amont_perf_unique_3_Pabs_2 = 1.00;

							pTh.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
							pTh.Id_Fl_Aval = E_Id_Fluide.Air;
							// There is a single aval temperature, so every table has one row and
							// the fill-in below writes row 0 only.
							pTh.Val_Temp_Amont = new double[] { -4.0, 1.5, 4.0, 6.50 };
							// The fill-in below writes columns 0, 1 and 3 of row 0 and never
							// column 2. Column 2 keeps whatever the copy, the pivot write or the
							// initialisation left there.
							pTh.Val_Temp_Aval = new double[] { 35.0 };
							InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pTh);
							pTh.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
							pTh.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

							if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
							{
								// GetValue with the pivot array reads [PosAval, PosAmont] as a
								// boxed object, hence the cast to double. A position outside the
								// table throws IndexOutOfRangeException.
								if ((double)aRT_Generateur_Thermodynamique.Pabs.GetValue(pivot) != 0)
								{
									// A declared pivot of 2.0 gives Pabs_Nom 2000. The same boxed
									// GetValue read is repeated rather than stored.
									pTh.Pabs_Nom = (double)aRT_Generateur_Thermodynamique.Pabs.GetValue(pivot) * 1000.0;
								}
								else
									throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name +
										", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

								// Like the absorbed-power check, this reads the cell at the
								// declared pivot position through the boxed GetValue.
								if ((double)aRT_Generateur_Thermodynamique.Performance.GetValue(pivot) == 0.0)
									throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);

								// This system's temperature codes feed the extractors and checks
								// below, as in the other inline cases.
								int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Sol_Sol_Ch;
								int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Sol_Sol_Ch;

								Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Sol_Sol_Ch(theta_depart);
								Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Sol_Sol_Ch(theta_entres);

								bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
								bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pTh.Val_Temp_Aval, pTh.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

								if (!isOkaypremierB1)
									throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB2)
									throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
								if (!isOkaypremierB3)
									throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

								// The copy runs over pTh's one-row bounds, so only row 0 of the
								// declared tables is taken.
								for (int i = 0; i < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
									{
										pTh.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
									}
								}
								for (int i = 0; i < pTh.Matrice_Performances.GetLength(0); i++)
								{
									for (int j = 0; j < pTh.Matrice_Performances.GetLength(1); j++)
									{
										pTh.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
									}
								}

								AppliqueCorrectionSiNonCertifie(pTh.Matrice_Performances, aRT_Generateur_Thermodynamique);

							}
							else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
							{
								if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
								{
									pTh.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
									// SetValue writes the declared absorbed power at [PosAval,
									// PosAmont].
									pTh.Matrice_Puissance_Absorbee_Pleine_Charge.SetValue(aRT_Generateur_Thermodynamique.Val_Pabs, pivot);
								}
								else
									throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name +
										", La valeur 'pivot' de la matrice des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
								if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
								{
									if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
										throw new InputDataException("Générateur: " + aRT_Generateur_Thermodynamique.Name + ", La valeur 'pivot' de la matrice des performances est nulle", aRT_Generateur_Thermodynamique);
									// Val_Cop 4.0 gives min(3.2, 3.8) = 3.2, stored at the pivot
									// position through SetValue.
									pTh.Matrice_Performances.SetValue(Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0), pivot);
								}
								else
								{
									// An undeclared COP gives 0.8 × 3.8 = 3.04 at the pivot
									// position.
									pTh.Matrice_Performances.SetValue(0.8 * ppemaxp0, pivot);
								}
							}

							// Taken before the fill-in and scaling, from the cell at the pivot
							// position.
							pTh.Pn_Gen = (double)pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(pivot) * (double)pTh.Matrice_Performances.GetValue(pivot) * 1000.0;

							// Performance cells of row 0 take ×0.95, ×0.8 and ×1.07 of the pivot.
							if (pTh.Matrice_Performances[0, 1] == 0.0)
								pTh.Matrice_Performances[0, 1] = (double)pTh.Matrice_Performances.GetValue(pivot) * Pac_val_coef_theta_depart_perf_unique_2;

							// With a pivot of 3.04, empty cells [0,1], [0,0] and [0,3] become
							// 2.888, 2.432 and 3.2528. Each reads the pivot, so their order does
							// not matter.
							if (pTh.Matrice_Performances[0, 0] == 0.0)
								pTh.Matrice_Performances[0, 0] = (double)pTh.Matrice_Performances.GetValue(pivot) * Pac_val_coef_theta_depart_perf_unique_1;

							if (pTh.Matrice_Performances[0, 3] == 0.0)
								pTh.Matrice_Performances[0, 3] = (double)pTh.Matrice_Performances.GetValue(pivot) * Pac_val_coef_theta_depart_perf_unique_3;

							// All three absorbed-power factors are 1.00, so each missing cell of
							// row 0 takes the pivot absorbed power unchanged.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = (double)pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(pivot) * Pac_mul_coef_theta_amont_perf_unique_3_mul;

							// Each absorbed-power cell reads the pivot through GetValue. A pivot
							// of 2.0 fills every empty target cell with 2.0.
							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 0] = (double)pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(pivot) * Pac_mul_coef_theta_amont_perf_unique_3_Pabs_mul;

							if (pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = (double)pTh.Matrice_Puissance_Absorbee_Pleine_Charge.GetValue(pivot) * Pac_mul_coef_theta_amont_perf_unique_3_Pabs_2;
							// With a single row, scaling runs over the amont count alone.
							for (int i = 0; i < pTh.Nb_Temp_Amont; i++)
							{
								// Row 0 is the whole table for a one-entry aval axis. A pivot of
								// 2.0 becomes 2000, matching Pabs_Nom.
								pTh.Matrice_Puissance_Absorbee_Pleine_Charge[0, i] *= 1000;
							}
						}
                        break;

                    default:
                        // Any other heating system type is rejected.
                        throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }


                // RE2020-only part left out: the parent production-storage id (absent from RT2012's generator input).

                return pTh;

            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // Hot-water result, filled per system type and returned only from this block.
                COMETH_Data_Generateur_Thermodynamique_Elec_ECS pEcs = new COMETH_Data_Generateur_Thermodynamique_Elec_ECS();

                // The hot-water object gets Index and Name directly, as the heating and cooling
                // objects do.
                pEcs.Index = aRT_Generateur_Thermodynamique.Index;
                pEcs.Name = aRT_Generateur_Thermodynamique.Name;
                // RE2020-only part left out: the parent production-storage id (absent from RT2012's generator input).
                // Only the hot-water object carries the seasonal setting.
                // RE2020-only part left out: the seasonal DHW setting (absent from RT2012's generator input; the engine's default, Annuel, stays).


                // Filled through ref by the builders; Clone() below requires each one to come back
                // non-null.
                double[] Gv_Pac_inv_Theta_Depart = null, Gv_Pac_inv_Theta_Entree = null;
                // The same ref targets serve each hot-water builder call. The inline hot-water
                // cases never use them.
                double[,] PerfGvECS = null, pAbsECS = null;

                // The copy runs before the system dispatch, so whatever a branch assigns later
                // replaces what the copy set on the same member.
                Copy_Generateur_Thermodynamique_Algo_RT(aRT_Generateur_Thermodynamique, pEcs);

                // Hot-water dispatch is an if-else chain on Sys_Thermo_Ecs. Any value not matched
                // falls through to the final else and throws.
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.Pac_air_exterieur_eau)
                {
                    // Cap passed to the helper.
                    ppemaxp0 = 2.7;

                    pEcs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                    pEcs.Id_Fl_Aval = E_Id_Fluide.Eau;

                    pEcs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    pEcs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                    // Air-to-water hot water uses the shared builder with a cap of 2.7 and the
                    // hot-water temperature codes.
                    Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs(
                        aRT_Generateur_Thermodynamique.Name,
                        (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                        (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
                        aRT_Generateur_Thermodynamique.Val_Pabs,
                        aRT_Generateur_Thermodynamique.Val_Cop,
                        ppemaxp0,
                        aRT_Generateur_Thermodynamique.Pabs,
                        aRT_Generateur_Thermodynamique.Performance,
                        aRT_Generateur_Thermodynamique.COR,
                        ref Gv_Pac_inv_Theta_Depart,
                        ref Gv_Pac_inv_Theta_Entree,
                        ref PerfGvECS,
                        ref pAbsECS,
                        (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Ecs,
                        (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Ecs);


                    // Departure axis to amont and entry axis to aval, as in the heating builder
                    // cases.
                    pEcs.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
                    pEcs.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
                    pEcs.Matrice_Performances = (double[,])PerfGvECS.Clone();
                    pEcs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
                    pEcs.Nb_Temp_Amont = pEcs.Val_Temp_Amont.Length;
                    pEcs.Nb_Temp_Aval = pEcs.Val_Temp_Aval.Length;
                    // Pivot read back at [4,2], with no factor of 1000 applied here.
                    pEcs.Pabs_Nom = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];
                    // Pivot cells of 1.0 and 2.16 at [4,2] give 2.16, in the builder table's unit.
                    pEcs.Pn_Gen = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pEcs.Matrice_Performances[4, 2];

                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau)
                {
                    // Cap for this system; the default pivot is 2.56.
                    ppemaxp0 = 3.2;
                    // Column-2 factor of the exhaust-air performance rows, applied to column 3.
                    const double Pac_mul_coef_theta_depart_perf_65 = 0.9;
					// Column-4 factor of the exhaust-air performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_55 = 1.1;
					// Column-1 factor of the exhaust-air performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_45 = 0.8;
					// Column-5 factor of the exhaust-air performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_35 = 1.2;
					// Column-0 factor of the exhaust-air performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_25 = 0.7;
					const double Pac_mul_coef_theta_depart_perf_15 = 1.2;
					// Row-2 factor of the performance pivot column 3: 2.56 gives 3.584.
					const double Pac_val_coef_theta_depart_perf_5 = 1.4;
					// Row-5 factor of the performance pivot column 3: 2.56 gives 2.048.
					const double Pac_val_coef_theta_depart_perf_15_5 = 0.8;
					// Row-1 factor of the performance pivot column 3: 2.56 gives 4.096.
					const double Pac_val_coef_theta_depart_perf_15_6 = 1.6;
					// Row-6 factor of the performance pivot column 3: 2.56 gives 1.536.
					const double Pac_val_coef_theta_depart_perf_15_6_0 = 0.6;
					// Row-0 factor of the performance pivot column 3: 2.56 gives 4.608.
					const double Pac_val_coef_theta_depart_perf_15_6_00 = 1.8;
					// Row-3 factor of the absorbed-power pivot column 3.
					const double Pac_val_coef_theta_depart_perf_25_1 = 1.1;
					// 1.2 serves both tables: row 3 of the performance pivot column and row 2 of
					// the absorbed-power pivot column.
					const double Pac_val_coef_theta_depart_perf_35_1 = 1.2;
					// Row-5 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_35_1__00 = 0.9;
					// Row-1 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_35_1__45 = 1.3;
					// Row-6 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_35_1__55 = 0.8;
					// Row-0 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_35_1__65 = 1.4;
					// Column-2 factor of the absorbed-power rows, applied to column 3.
					const double Pac_val_coef_theta_depart_perf_55_1_1__0 = 0.95;
					// Column-4 factor of the absorbed-power rows, applied to column 3.
					const double Pac_val_coef_theta_depart_perf_55_1_1__45 = 1.05;
					// Column-1 factor of the absorbed-power rows, applied to column 3.
					const double Pac_val_coef_theta_depart_perf_55_1_1__55 = 0.9;
					// Column-5 factor of the absorbed-power rows, applied to column 3.
					const double Pac_val_coef_theta_depart_perf_55_1_1__65 = 1.1;
					// Column-0 factor of the absorbed-power rows, applied to column 3.
					const double Pac_val_coef_theta_depart_perf_55_1_1_1 = 0.85;

					pEcs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                    pEcs.Id_Fl_Aval = E_Id_Fluide.Eau;

                    // Six amont and seven aval temperatures, so rows run 0 to 6 and columns 0 to
                    // 5; the pivot is [4,3].
                    pEcs.Val_Temp_Amont = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0, 30.0 };
                    // The pivot [4,3] pairs aval 45.0 with amont 20.0.
                    pEcs.Val_Temp_Aval = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0 };
                    InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pEcs);
                    pEcs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    pEcs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                    // Same certified and uncertified scheme, with the pivot at [4,3].
                    if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                    {
                        // A declared absorbed-power pivot of 1.0 at [4,3] gives Pabs_Nom 1000.
                        if (aRT_Generateur_Thermodynamique.Pabs[4, 3] != 0)
                        {
                            pEcs.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[4, 3] * 1000.0;
                        }
                        else
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                        if (aRT_Generateur_Thermodynamique.Performance[4, 3] == 0.0)
                            throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                        // This system's hot-water temperature codes, turned into expected subsets
                        // by the extractors below.
                        int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Eau_Ecs;
                        int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Eau_Ecs;

                        Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Eau_Ecs(theta_depart);
                        Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Eau_Ecs(theta_entres);

                        bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pEcs.Val_Temp_Aval, pEcs.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
                        bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pEcs.Val_Temp_Aval, pEcs.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
                        bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pEcs.Val_Temp_Aval, pEcs.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

                        if (!isOkaypremierB1)
                            throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        if (!isOkaypremierB2)
                            throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        if (!isOkaypremierB3)
                            throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                        // The copy runs over pTh's seven by six bounds. A smaller declared table
                        // throws IndexOutOfRangeException here.
                        for (int i = 0; i < pEcs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                        {
                            for (int j = 0; j < pEcs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                            {
                                pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                            }
                        }
                        for (int i = 0; i < pEcs.Matrice_Performances.GetLength(0); i++)
                        {
                            for (int j = 0; j < pEcs.Matrice_Performances.GetLength(1); j++)
                            {
                                pEcs.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
                            }
                        }

                        AppliqueCorrectionSiNonCertifie(pEcs.Matrice_Performances, aRT_Generateur_Thermodynamique);

                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                    {
                        if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                        {
                            pEcs.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                            // The raw Val_Pabs goes to [4,3]. Pabs_Nom holds it ×1000.
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                        }
                        else
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                        if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            // Val_Cop 3.0 gives 2.4. Val_Cop 5.0 gives min(4.0, 3.2) = 3.2.
                            pEcs.Matrice_Performances[4, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
                        }
                        else
                        {
                            pEcs.Matrice_Performances[4, 3] = 0.8 * ppemaxp0;
                        }
                    }

                    // Taken before the fill-in and scaling: 1.0 × 2.56 × 1000 = 2560.
                    pEcs.Pn_Gen = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * pEcs.Matrice_Performances[4, 3] * 1000.0;

                    // Column 3 takes ×1.8, ×1.6, ×1.4, ×1.2, ×0.8 and ×0.6 for rows 0, 1, 2, 3, 5
                    // and 6. With 2.56: 4.608, 4.096, 3.584, 3.072, 2.048, 1.536.
                    if (pEcs.Matrice_Performances[0, 3] == 0.0)
                        pEcs.Matrice_Performances[0, 3] = pEcs.Matrice_Performances[4, 3] * Pac_val_coef_theta_depart_perf_15_6_00;

                    // Each pivot-column statement reads only [4,3], so the six are independent of
                    // one another.
                    if (pEcs.Matrice_Performances[1, 3] == 0.0)
                        pEcs.Matrice_Performances[1, 3] = pEcs.Matrice_Performances[4, 3] * Pac_val_coef_theta_depart_perf_15_6;

                    if (pEcs.Matrice_Performances[2, 3] == 0.0)
                        pEcs.Matrice_Performances[2, 3] = pEcs.Matrice_Performances[4, 3] * Pac_val_coef_theta_depart_perf_5;

                    if (pEcs.Matrice_Performances[3, 3] == 0.0)
                        pEcs.Matrice_Performances[3, 3] = pEcs.Matrice_Performances[4, 3] * Pac_val_coef_theta_depart_perf_35_1;

                    if (pEcs.Matrice_Performances[5, 3] == 0.0)
                        pEcs.Matrice_Performances[5, 3] = pEcs.Matrice_Performances[4, 3] * Pac_val_coef_theta_depart_perf_15_5;

                    if (pEcs.Matrice_Performances[6, 3] == 0.0)
                        pEcs.Matrice_Performances[6, 3] = pEcs.Matrice_Performances[4, 3] * Pac_val_coef_theta_depart_perf_15_6_0;

                    // Row cells from column 3: col0 ×0.7, col1 ×0.8, col2 ×0.9, col4 ×1.1, col5
                    // ×1.2.
                    for (int i = 0; i < pEcs.Nb_Temp_Aval; i++)
                    {
                        // With column 3 at 2.56, an empty row becomes 1.792, 2.048, 2.304, 2.56,
                        // 2.816, 3.072 across columns 0 to 5.
                        if (pEcs.Matrice_Performances[i, 0] == 0.0)
                            pEcs.Matrice_Performances[i, 0] = pEcs.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_25;

                        if (pEcs.Matrice_Performances[i, 1] == 0.0)
                            pEcs.Matrice_Performances[i, 1] = pEcs.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_45;

                        if (pEcs.Matrice_Performances[i, 2] == 0.0)
                            pEcs.Matrice_Performances[i, 2] = pEcs.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_65;

                        if (pEcs.Matrice_Performances[i, 4] == 0.0)
                            pEcs.Matrice_Performances[i, 4] = pEcs.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_55;

                        if (pEcs.Matrice_Performances[i, 5] == 0.0)
                            pEcs.Matrice_Performances[i, 5] = pEcs.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_35;
                    }

                    // Absorbed-power column 3: rows 0, 1, 2, 3, 5 and 6 take ×1.4, ×1.3, ×1.2,
                    // ×1.1, ×0.9 and ×0.8.
                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Pac_mul_coef_theta_depart_perf_35_1__65;

                    // With a pivot of 1.0, rows 0, 1, 2, 3, 5 and 6 of column 3 become 1.4, 1.3,
                    // 1.2, 1.1, 0.9 and 0.8.
                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Pac_mul_coef_theta_depart_perf_35_1__45;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Pac_val_coef_theta_depart_perf_35_1;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Pac_val_coef_theta_depart_perf_25_1;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Pac_mul_coef_theta_depart_perf_35_1__00;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Pac_mul_coef_theta_depart_perf_35_1__55;

                    // Row cells: col0 ×0.85, col1 ×0.9, col2 ×0.95, col4 ×1.05, col5 ×1.1 of
                    // column 3.
                    for (int i = 0; i < pEcs.Nb_Temp_Aval; i++)
                    {
                        // With column 3 at 1.0, an empty row becomes 0.85, 0.9, 0.95, 1.0, 1.05,
                        // 1.1 across columns 0 to 5.
                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_perf_55_1_1_1;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_perf_55_1_1__55;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_perf_55_1_1__0;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_perf_55_1_1__45;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_val_coef_theta_depart_perf_55_1_1__65;
                    }
                    // The ×1000 pass comes after all cells are filled.
                    for (int i = 0; i < pEcs.Nb_Temp_Aval; i++)
                    {
                        for (int j = 0; j < pEcs.Nb_Temp_Amont; j++)
                        {
                            // Seven rows by six columns, each multiplied once. A pivot of 1.0
                            // becomes 1000.
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

                        }
                    }

                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.Pac_air_ambiant_eau)
                {
                    // Cap for this system; the default pivot is 2.48.
                    ppemaxp0 = 3.1;
                    // Column-3 factor of the ambient-air performance rows, applied to column 2.
                    const double Pac_mul_coef_theta_amont_perf_20 = 1.1;
					// Column-1 factor of the ambient-air performance rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_perf_10 = 0.9;
					// Column-4 factor of the ambient-air performance rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_perf_25 = 1.2;
					// Column-5 factor of the ambient-air performance rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_perf_30 = 1.3;
					// Column-0 factor of the ambient-air performance rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_perf_5 = 0.8;
					const double Pac_mul_coef_theta_depart_perf_15 = 1.2;
					// Row-2 factor of the performance pivot column 2.
					const double Pac_val_coef_theta_depart_perf_5 = 1.4;
					// Row-5 factor of the performance pivot column 2.
					const double Pac_val_coef_theta_depart_perf_15_5 = 0.8;
					// Row-1 factor of the performance pivot column 2.
					const double Pac_val_coef_theta_depart_perf_15_6 = 1.6;
					// Row-6 factor of the performance pivot column 2.
					const double Pac_val_coef_theta_depart_perf_15_6_0 = 0.6;
					// Row-0 factor of the performance pivot column 2.
					const double Pac_val_coef_theta_depart_perf_15_6_00 = 1.8;
					// Row-3 factor of the absorbed-power pivot column 2.
					const double Pac_val_coef_theta_depart_perf_25_1 = 1.1;
					// 1.2 serves row 3 of the performance column and row 2 of the absorbed-power
					// column.
					const double Pac_val_coef_theta_depart_perf_35_1 = 1.2;
					// Row-5 factor of the absorbed-power pivot column 2.
					const double Pac_mul_coef_theta_depart_perf_35_1__00 = 0.9;
					// Row-1 factor of the absorbed-power pivot column 2.
					const double Pac_mul_coef_theta_depart_perf_35_1__45 = 1.3;
					// Row-6 factor of the absorbed-power pivot column 2.
					const double Pac_mul_coef_theta_depart_perf_35_1__55 = 0.8;
					// Row-0 factor of the absorbed-power pivot column 2.
					const double Pac_mul_coef_theta_depart_perf_35_1__65 = 1.4;
					// Column-3 factor of the absorbed-power rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_Pabs_20 = 1.05;
					// Column-1 factor of the absorbed-power rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_Pabs_10 = 0.95;
					// Column-4 factor of the absorbed-power rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_Pabs_25 = 1.1;
					// Column-5 factor of the absorbed-power rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_Pabs_30 = 1.15;
					// Column-0 factor of the absorbed-power rows, applied to column 2.
					const double Pac_mul_coef_theta_amont_Pabs_5 = 0.9;

					pEcs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                    pEcs.Id_Fl_Aval = E_Id_Fluide.Eau;

                    // Same axes as the exhaust-air case, but the pivot is [4,2].
                    pEcs.Val_Temp_Amont = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0, 30.0 };
                    // The pivot [4,2] pairs aval 45.0 with amont 15.0.
                    pEcs.Val_Temp_Aval = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0 };
                    InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pEcs);
                    pEcs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    pEcs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                    // Same scheme, with the pivot at [4,2].
                    if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                    {
                        // A declared absorbed-power pivot of 1.0 at [4,2] gives Pabs_Nom 1000.
                        if (aRT_Generateur_Thermodynamique.Pabs[4, 2] != 0)
                        {
                            pEcs.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[4, 2] * 1000.0;
                        }
                        else
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                        if (aRT_Generateur_Thermodynamique.Performance[4, 2] == 0.0)
                            throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                        // This system's own hot-water codes. They differ from the exhaust-air ones
                        // even though the axes are the same.
                        int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Ambiant_Eau_Ecs;
                        int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Ambiant_Eau_Ecs;

                        Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Ambiant_Eau_Ecs(theta_depart);
                        Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Ambiant_Eau_Ecs(theta_entres);

                        bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pEcs.Val_Temp_Aval, pEcs.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
                        bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pEcs.Val_Temp_Aval, pEcs.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
                        bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pEcs.Val_Temp_Aval, pEcs.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

                        if (!isOkaypremierB1)
                            throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        if (!isOkaypremierB2)
                            throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                        if (!isOkaypremierB3)
                            throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                        // Same copy bounds as the exhaust-air hot-water case: seven by six, taken
                        // from pTh.
                        for (int i = 0; i < pEcs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                        {
                            for (int j = 0; j < pEcs.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                            {
                                pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                            }
                        }
                        for (int i = 0; i < pEcs.Matrice_Performances.GetLength(0); i++)
                        {
                            for (int j = 0; j < pEcs.Matrice_Performances.GetLength(1); j++)
                            {
                                pEcs.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
                            }
                        }

                        AppliqueCorrectionSiNonCertifie(pEcs.Matrice_Performances, aRT_Generateur_Thermodynamique);

                    }
                    else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                    {
                        if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                        {
                            pEcs.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                            // The raw Val_Pabs goes to [4,2]. The final pass brings the table to
                            // the scale of Pabs_Nom.
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = aRT_Generateur_Thermodynamique.Val_Pabs;
                        }
                        else
                            throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                        if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            // Val_Cop 3.0 gives 2.4. Val_Cop 4.0 gives min(3.2, 3.1) = 3.1.
                            pEcs.Matrice_Performances[4, 2] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
                        }
                        else
                        {
                            pEcs.Matrice_Performances[4, 2] = 0.8 * ppemaxp0;
                        }
                    }

                    // Taken before the fill-in and scaling at [4,2].
                    pEcs.Pn_Gen = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * pEcs.Matrice_Performances[4, 2] * 1000.0;

                    // Column 2 takes the same factors as the exhaust-air column: 2.48 gives 4.464
                    // for row 0 and 1.488 for row 6.
                    if (pEcs.Matrice_Performances[0, 2] == 0.0)
                        pEcs.Matrice_Performances[0, 2] = pEcs.Matrice_Performances[4, 2] * Pac_val_coef_theta_depart_perf_15_6_00;

                    if (pEcs.Matrice_Performances[1, 2] == 0.0)
                        pEcs.Matrice_Performances[1, 2] = pEcs.Matrice_Performances[4, 2] * Pac_val_coef_theta_depart_perf_15_6;

                    if (pEcs.Matrice_Performances[2, 2] == 0.0)
                        pEcs.Matrice_Performances[2, 2] = pEcs.Matrice_Performances[4, 2] * Pac_val_coef_theta_depart_perf_5;

                    if (pEcs.Matrice_Performances[3, 2] == 0.0)
                        pEcs.Matrice_Performances[3, 2] = pEcs.Matrice_Performances[4, 2] * Pac_val_coef_theta_depart_perf_35_1;

                    if (pEcs.Matrice_Performances[5, 2] == 0.0)
                        pEcs.Matrice_Performances[5, 2] = pEcs.Matrice_Performances[4, 2] * Pac_val_coef_theta_depart_perf_15_5;

                    if (pEcs.Matrice_Performances[6, 2] == 0.0)
                        pEcs.Matrice_Performances[6, 2] = pEcs.Matrice_Performances[4, 2] * Pac_val_coef_theta_depart_perf_15_6_0;

                    // Row cells from column 2: col0 ×0.8, col1 ×0.9, col3 ×1.1, col4 ×1.2, col5
                    // ×1.3.
                    for (int i = 0; i < pEcs.Nb_Temp_Aval; i++)
                    {
                        // With column 2 at 2.48, an empty row becomes 1.984, 2.232, 2.48, 2.728,
                        // 2.976, 3.224 across columns 0 to 5.
                        if (pEcs.Matrice_Performances[i, 0] == 0.0)
                            pEcs.Matrice_Performances[i, 0] = pEcs.Matrice_Performances[i, 2] * Pac_mul_coef_theta_amont_perf_5;

                        if (pEcs.Matrice_Performances[i, 1] == 0.0)
                            pEcs.Matrice_Performances[i, 1] = pEcs.Matrice_Performances[i, 2] * Pac_mul_coef_theta_amont_perf_10;

                        if (pEcs.Matrice_Performances[i, 3] == 0.0)
                            pEcs.Matrice_Performances[i, 3] = pEcs.Matrice_Performances[i, 2] * Pac_mul_coef_theta_amont_perf_20;

                        if (pEcs.Matrice_Performances[i, 4] == 0.0)
                            pEcs.Matrice_Performances[i, 4] = pEcs.Matrice_Performances[i, 2] * Pac_mul_coef_theta_amont_perf_25;

                        if (pEcs.Matrice_Performances[i, 5] == 0.0)
                            pEcs.Matrice_Performances[i, 5] = pEcs.Matrice_Performances[i, 2] * Pac_mul_coef_theta_amont_perf_30;
                    }

                    // Absorbed-power column 2: rows 0, 1, 2, 3, 5 and 6 take ×1.4, ×1.3, ×1.2,
                    // ×1.1, ×0.9 and ×0.8.
                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Pac_mul_coef_theta_depart_perf_35_1__65;

                    // The six pivot-column statements read only [4,2] and can run in any order.
                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Pac_mul_coef_theta_depart_perf_35_1__45;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Pac_val_coef_theta_depart_perf_35_1;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Pac_val_coef_theta_depart_perf_25_1;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Pac_mul_coef_theta_depart_perf_35_1__00;

                    if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] == 0.0)
                        pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] * Pac_mul_coef_theta_depart_perf_35_1__55;

                    // Row cells: col0 ×0.9, col1 ×0.95, col3 ×1.05, col4 ×1.1, col5 ×1.15 of
                    // column 2.
                    for (int i = 0; i < pEcs.Nb_Temp_Aval; i++)
                    {
                        // With column 2 at 1.0, an empty row becomes 0.9, 0.95, 1.0, 1.05, 1.1,
                        // 1.15 across columns 0 to 5.
                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_mul_coef_theta_amont_Pabs_5;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_mul_coef_theta_amont_Pabs_10;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_mul_coef_theta_amont_Pabs_20;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_mul_coef_theta_amont_Pabs_25;

                        if (pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0.0)
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Pac_mul_coef_theta_amont_Pabs_30;
                    }
                    // The ×1000 pass comes after all cells are filled.
                    for (int i = 0; i < pEcs.Nb_Temp_Aval; i++)
                    {
                        for (int j = 0; j < pEcs.Nb_Temp_Amont; j++)
                        {
                            pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

                        }
                    }



                }
                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.Pac_eau_de_nappe_eau)
                {
                    // Cap passed to the helper.
                    ppemaxp0 = 3.7;

                    // Groundwater-to-water hot water is delegated to the shared builder with a cap
                    // of 3.7.
                    pEcs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                    pEcs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    pEcs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    pEcs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                    // The builder gets this system's hot-water temperature codes and returns the
                    // axes and tables through ref.
                    Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_de_nappe_eau_Ecs(
                        aRT_Generateur_Thermodynamique.Name,
                        (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                        (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
                        aRT_Generateur_Thermodynamique.Val_Pabs,
                        aRT_Generateur_Thermodynamique.Val_Cop,
                        ppemaxp0,
                        aRT_Generateur_Thermodynamique.Pabs,
                        aRT_Generateur_Thermodynamique.Performance,
                        aRT_Generateur_Thermodynamique.COR,
                        ref Gv_Pac_inv_Theta_Depart,
                        ref Gv_Pac_inv_Theta_Entree,
                        ref PerfGvECS,
                        ref pAbsECS,
                        (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Eau_Ecs,
                        (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Eau_Ecs);


                    pEcs.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
                    pEcs.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
                    pEcs.Matrice_Performances = (double[,])PerfGvECS.Clone();
                    pEcs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
                    pEcs.Nb_Temp_Amont = pEcs.Val_Temp_Amont.Length;
                    pEcs.Nb_Temp_Aval = pEcs.Val_Temp_Aval.Length;
                    // Pivot read back at [4,1], with no factor of 1000 applied here.
                    pEcs.Pabs_Nom = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                    // Pivot cells of 1.0 and 2.96 at [4,1] give 2.96, in the builder table's unit.
                    pEcs.Pn_Gen = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * pEcs.Matrice_Performances[4, 1];

                }


                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.Pac_eau_glycolee_eau)
                {
                    // Cap passed to the helper.
                    ppemaxp0 = 2.8;

                    // Glycol-water-to-water hot water is delegated with a cap of 2.8.
                    pEcs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                    pEcs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    pEcs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    pEcs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                    // This builder takes no aval or amont temperature codes.
                    Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_eau_glycolee_eau_Ecs(
                        aRT_Generateur_Thermodynamique.Name,
                        (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                        (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
                        aRT_Generateur_Thermodynamique.Val_Pabs,
                        aRT_Generateur_Thermodynamique.Val_Cop,
                        ppemaxp0,
                        aRT_Generateur_Thermodynamique.Pabs,
                        aRT_Generateur_Thermodynamique.Performance,
                        aRT_Generateur_Thermodynamique.COR,
                        ref Gv_Pac_inv_Theta_Depart,
                        ref Gv_Pac_inv_Theta_Entree,
                        ref PerfGvECS,
                        ref pAbsECS);


                    // As in the other builder cases, Clone keeps pEcs independent of the arrays
                    // the builder returned.
                    pEcs.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
                    pEcs.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
                    pEcs.Matrice_Performances = (double[,])PerfGvECS.Clone();
                    pEcs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
                    pEcs.Nb_Temp_Amont = pEcs.Val_Temp_Amont.Length;
                    pEcs.Nb_Temp_Aval = pEcs.Val_Temp_Aval.Length;
                    // Pivot read back at [4,1], with no factor of 1000 applied here.
                    pEcs.Pabs_Nom = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                    // Pivot cells of 1.0 and 2.24 at [4,1] give 2.24, in the builder table's unit.
                    pEcs.Pn_Gen = pEcs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * pEcs.Matrice_Performances[4, 1];

                }


                else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Ecs == E_Systeme_Thermodynamique_Ecs.Pac_sol_eau)
                {
                    // Cap passed to the static ground-source builder.
                    ppemaxp0 = 3.0;

                    // Ground-to-water hot water uses the static builder, which takes the pivot
                    // array and returns Pn_Gen and Pabs_Nom through ref, like its heating
                    // counterpart.
                    pEcs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                    pEcs.Id_Fl_Aval = E_Id_Fluide.Eau;
                    pEcs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                    pEcs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                    // Out values for the builder, zeroed so that each holds a defined value before
                    // the ref call.
                    double ppmax;
                    double Pabspivot;
                    ppmax = 0.0;
                    Pabspivot = 0.0;

                    // Static builder; it takes the pivot position from the pivot array and returns
                    // ppmax and Pabspivot through ref.
                    Outils_Prepro_Generateur.Create_Matrices_sol_eau_Ecs(
                      aRT_Generateur_Thermodynamique.Name,
                      (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                      (int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
                      pivot,
                      aRT_Generateur_Thermodynamique.Pabs,
                      ref Pabspivot,
                      (int)aRT_Generateur_Thermodynamique.Theta_Aval_Sol_Eau_Ecs,
                      (int)aRT_Generateur_Thermodynamique.Theta_Amont_Sol_Eau_Ecs,
                      aRT_Generateur_Thermodynamique.Performance,
                      ref PerfGvECS,
                      ref Gv_Pac_inv_Theta_Depart,
                      ref Gv_Pac_inv_Theta_Entree,
                      aRT_Generateur_Thermodynamique.COR,
                      ref pAbsECS,
                      aRT_Generateur_Thermodynamique.Val_Pabs,
                      aRT_Generateur_Thermodynamique.Val_Cop,
                      ppemaxp0,
                      ref ppmax);

                    // The counts are taken from the clones here, whereas the heating ground-source
                    // case reads the builder's arrays. The lengths are equal either way.
                    pEcs.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
                    pEcs.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
                    pEcs.Matrice_Performances = (double[,])PerfGvECS.Clone();
                    pEcs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
                    pEcs.Nb_Temp_Amont = pEcs.Val_Temp_Amont.Length;
                    pEcs.Nb_Temp_Aval = pEcs.Val_Temp_Aval.Length;
                    // Both values are used exactly as the builder returned them.
                    pEcs.Pabs_Nom = Pabspivot;
                    // If the builder left ppmax unchanged, Pn_Gen would be 0.0.
                    pEcs.Pn_Gen = ppmax;
                }


                else
                {
                    // Any other hot-water system type is rejected.
                    throw new InputDataException("Le type de générateur thermodynamique ECS que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }



                // RE2020-only part left out: the parent production-storage id (absent from RT2012's generator input).
                return pEcs;


            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // Cooling result, filled per system type and returned only from this block.
                COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement pFr = new COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement();

                // The cooling object gets Index and Name directly, as the other two modes do.
                pFr.Index = aRT_Generateur_Thermodynamique.Index;
                pFr.Name = aRT_Generateur_Thermodynamique.Name;
                // RE2020-only part left out: the parent production-storage id (absent from RT2012's generator input).

				Copy_Generateur_Thermodynamique_Algo_RT(aRT_Generateur_Thermodynamique, pFr);


				// Cooling dispatch is an if-else chain on Sys_Thermo_Fr. Any value not matched
				// falls through to the final else and throws.
				if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_eau)
				{
					// These ref targets are declared inside this branch, so only the delegated
					// cooler sees them.
					double[] Gv_Pac_inv_Theta_Depart = null, Gv_Pac_inv_Theta_Entree = null;
					double[,] PerfGvECS = null, pAbsECS = null;
					// The cap for this case is a local passed to the builder; ppemaxp0 is not
					// assigned on this path.
					double ppemrefroidissement = 2.5;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Eau;
					// Cooling copies the upstream maximum and the downstream minimum, the reverse
					// pair of what heating and hot water copy.
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					// The builder gets the local cap of 2.5 and this system's cooling temperature
					// codes.
					Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Fr(
						aRT_Generateur_Thermodynamique.Name,
						(int)aRT_Generateur_Thermodynamique.Statut_Donnee,
						(int)aRT_Generateur_Thermodynamique.Statut_Val_Pivot,
						aRT_Generateur_Thermodynamique.Val_Pabs,
						aRT_Generateur_Thermodynamique.Val_Cop,
						ppemrefroidissement,
						aRT_Generateur_Thermodynamique.Pabs,
						aRT_Generateur_Thermodynamique.Performance,
						aRT_Generateur_Thermodynamique.COR,
						ref Gv_Pac_inv_Theta_Depart,
						ref Gv_Pac_inv_Theta_Entree,
						ref PerfGvECS,
						ref pAbsECS,
						(int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr,
						(int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr);


					// Departure axis to amont and entry axis to aval, as in the other builder
					// cases.
					pFr.Val_Temp_Amont = (double[])Gv_Pac_inv_Theta_Depart.Clone();
					pFr.Val_Temp_Aval = (double[])Gv_Pac_inv_Theta_Entree.Clone();
					pFr.Matrice_Performances = (double[,])PerfGvECS.Clone();
					pFr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])pAbsECS.Clone();
					pFr.Nb_Temp_Amont = pFr.Val_Temp_Amont.Length;
					pFr.Nb_Temp_Aval = pFr.Val_Temp_Aval.Length;
					// Pivot read back at [1,3], with no factor of 1000 applied here.
					pFr.Pabs_Nom = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
					// Pivot cells of 2.0 and 2.0 at [1,3] give 4.0, in the builder table's unit.
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pFr.Matrice_Performances[1, 3];

				}
				else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_exterieur_air_recycle)
				{

					// Cap for this system; the default pivot is 2.16.
					ppemaxp0 = 2.7;

					// The digits in these constants' names do not give the cells they fill. The
					// comments at each fill step give the actual factors.
					const double Pac_mul_coef_theta_depart_perf_1_3 = 0.9;
					const double Pac_mul_coef_theta_depart_perf_4_3 = 1.075;
					const double Pac_mul_coef_theta_depart_perf_3_3 = 1.15;
					const double Pac_mul_coef_theta_depart_perf_2_3 = 1.2;
					const double Pac_mul_coef_theta_depart_perf_3_1 = 1.4;
					const double Pac_mul_coef_theta_depart_perf_3_0 = 1.6;
					const double Pac_mul_coef_theta_depart_perf_3_2 = 0.8;
					const double Pac_mul_coef_theta_depart_perf_4_2 = 1.1;
					const double Pac_mul_coef_theta_depart_perf_2_2 = 1.2;
					const double Pac_mul_coef_theta_depart_perf_1_2 = 1.3;
					const double Pac_mul_coef_theta_depart_perf_4_1 = 0.9;
					const double Pac_mul_coef_theta_depart_perf_3_4 = 0.95;
					const double Pac_mul_coef_theta_depart_perf_2_1 = 1.05;
					const double Pac_mul_coef_theta_depart_perf_4_4 = 1.1;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Air;

					// Five amont and four aval temperatures, so rows run 0 to 3 and columns 0 to
					// 4; the pivot is [1,3].
					pFr.Val_Temp_Amont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
					// Four aval entries give four rows. The pivot [1,3] pairs aval 27.0 with amont
					// 35.0.
					pFr.Val_Temp_Aval = new double[] { 22.0, 27.0, 32.0, 37.0 };
					InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pFr);
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					// Same scheme, with the pivot at [1,3].
					if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
					{
						// A declared absorbed-power pivot of 2.0 at [1,3] gives Pabs_Nom 2000.
						if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000.0;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

						if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0.0)
							throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

						// This system's own cooling codes feed the extractors and checks.
						int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr;
						int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr;

						Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(theta_depart);
						Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(theta_entres);

						bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

						if (!isOkaypremierB1)
							throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB2)
							throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB3)
							throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

						// The copy runs over pTh's four by five bounds. A smaller declared table
						// throws IndexOutOfRangeException here.
						for (int i = 0; i < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							{
								pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
							}
						}
						for (int i = 0; i < pFr.Matrice_Performances.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Performances.GetLength(1); j++)
							{
								pFr.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
							}
						}

						AppliqueCorrectionSiNonCertifie(pFr.Matrice_Performances, aRT_Generateur_Thermodynamique);

					}
					else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
					{
						if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
							// The raw Val_Pabs goes to [1,3], so 2.0 stays 2.0 until the final
							// pass.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
						if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
						{
							if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
								throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
							// Val_Cop 2.5 gives 2.0. Val_Cop 4.0 gives min(3.2, 2.7) = 2.7.
							pFr.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
						}
						else
						{
							pFr.Matrice_Performances[1, 3] = 0.8 * ppemaxp0;
						}
					}

					// Taken before the fill-in and scaling: 2.0 × 2.16 × 1000 = 4320.
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pFr.Matrice_Performances[1, 3] * 1000.0;

					// With only four rows, column 3 fills rows 0, 2 and 3 with ×0.9, ×1.075 and
					// ×1.15, so 2.16 gives 1.944, 2.322 and 2.484.
					if (pFr.Matrice_Performances[0, 3] == 0.0)
						pFr.Matrice_Performances[0, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_1_3;

					// Each pivot-column statement reads only [1,3], so the three are independent.
					if (pFr.Matrice_Performances[2, 3] == 0.0)
						pFr.Matrice_Performances[2, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_4_3;

					if (pFr.Matrice_Performances[3, 3] == 0.0)
						pFr.Matrice_Performances[3, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_3_3;

					// Row cells from column 3: col1 ×1.4, col2 ×1.2, col4 ×0.8, col0 ×1.6.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 3 at 2.16, an empty row becomes 3.456, 3.024, 2.592, 2.16,
						// 1.728 across columns 0 to 4.
						if (pFr.Matrice_Performances[i, 1] == 0.0)
							pFr.Matrice_Performances[i, 1] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_3_1;

						if (pFr.Matrice_Performances[i, 2] == 0.0)
							pFr.Matrice_Performances[i, 2] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_2_3;

						if (pFr.Matrice_Performances[i, 4] == 0.0)
							pFr.Matrice_Performances[i, 4] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_3_2;

						if (pFr.Matrice_Performances[i, 0] == 0.0)
							pFr.Matrice_Performances[i, 0] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_3_0;
					}

					// Absorbed-power column 3: rows 0, 2 and 3 take ×0.95, ×1.05 and ×1.1.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_3_4;

					// With a pivot of 2.0, rows 0, 2 and 3 of column 3 become 1.9, 2.1 and 2.2.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_1;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_4_4;

					// Row cells: col1 ×1.2, col2 ×1.1, col4 ×0.9, col0 ×1.3 of column 3.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 3 at 2.0, an empty row becomes 2.6, 2.4, 2.2, 2.0, 1.8
						// across columns 0 to 4.
						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_2_2;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_4_2;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_4_1;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_1_2;
					}
					// The ×1000 pass comes after all cells are filled.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						for (int j = 0; j < pFr.Nb_Temp_Amont; j++)
						{
							// Four rows by five columns, each multiplied once.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

						}
					}

				}
				else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_air_extrait_air_neuf)
				{

					// Cap for this system; the default pivot is 2.16.
					ppemaxp0 = 2.7;

					const double Pac_mul_coef_theta_depart_perf_1_3 = 0.9;
					const double Pac_mul_coef_theta_depart_perf_4_3 = 1.2;
					const double Pac_mul_coef_theta_depart_perf_3_3 = 0.8;
					// Row-0 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_3 = 0.7;
					// Column-0 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_4_0 = 0.9;
					// Column-2 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_4_1 = 1.075;
					// Column-3 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_0 = 0.8;
					// Column-0 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_4 = 0.95;
					// Column-2 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_2_0 = 1.05;
					// Column-3 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_4_2 = 0.9;
					// 0.9 serves row 2 of both pivot columns, performance and absorbed power.
					const double Pac_mul_coef_theta_depart_perf_1_2 = 0.9;
					// 1.2 is row 4 of the performance column but row 1 of the absorbed-power
					// column.
					const double Pac_mul_coef_theta_depart_perf_1_1 = 1.2;
					// 0.8 is row 1 of the performance column but row 0 of the absorbed-power
					// column.
					const double Pac_mul_coef_theta_depart_perf_1_0 = 0.8;
					// Row-4 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_4_4 = 0.7;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Air;

					// Axes are swapped relative to the air-recycle cooler: four amont and five
					// aval temperatures, with the pivot at [3,1].
					pFr.Val_Temp_Amont = new double[] { 22.0, 27.0, 32.0, 37.0 };
					// The pivot [3,1] pairs aval 35.0 with amont 27.0.
					pFr.Val_Temp_Aval = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
					InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pFr);
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
					{
						// A declared absorbed-power pivot of 2.0 at [3,1] gives Pabs_Nom 2000.
						if (aRT_Generateur_Thermodynamique.Pabs[3, 1] != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[3, 1] * 1000.0;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

						if (aRT_Generateur_Thermodynamique.Performance[3, 1] == 0.0)
							throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

						// This system's own cooling codes feed the extractors and checks.
						int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Extrait_Air_Neuf_Fr;
						int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Extrait_Air_Neuf_Fr;

						Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Extrait_Air_Neuf_Fr(theta_depart);
						Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Extrait_Air_Neuf_Fr(theta_entres);

						bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

						if (!isOkaypremierB1)
							throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB2)
							throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB3)
							throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

						// The copy runs over pTh's five by four bounds.
						for (int i = 0; i < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							{
								pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
							}
						}
						for (int i = 0; i < pFr.Matrice_Performances.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Performances.GetLength(1); j++)
							{
								pFr.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
							}
						}

						AppliqueCorrectionSiNonCertifie(pFr.Matrice_Performances, aRT_Generateur_Thermodynamique);

					}
					else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
					{
						if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
							// The raw Val_Pabs goes to [3,1] until the final pass.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
						if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
						{
							if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
								throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
							// Val_Cop 2.5 gives 2.0. Val_Cop 4.0 is held at the cap of 2.7.
							pFr.Matrice_Performances[3, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
						}
						else
						{
							pFr.Matrice_Performances[3, 1] = 0.8 * ppemaxp0;
						}
					}

					// Taken before the fill-in and scaling at [3,1].
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * pFr.Matrice_Performances[3, 1] * 1000.0;

					// Column 1: rows 0, 1, 2 and 4 take ×0.7, ×0.8, ×0.9 and ×1.2, so 2.16 gives
					// 1.512, 1.728, 1.944 and 2.592.
					if (pFr.Matrice_Performances[0, 1] == 0.0)
						pFr.Matrice_Performances[0, 1] = pFr.Matrice_Performances[3, 1] * Pac_mul_coef_theta_depart_perf_2_3;

					// Each pivot-column statement reads only [3,1].
					if (pFr.Matrice_Performances[1, 1] == 0.0)
						pFr.Matrice_Performances[1, 1] = pFr.Matrice_Performances[3, 1] * Pac_mul_coef_theta_depart_perf_1_0;

					if (pFr.Matrice_Performances[2, 1] == 0.0)
						pFr.Matrice_Performances[2, 1] = pFr.Matrice_Performances[3, 1] * Pac_mul_coef_theta_depart_perf_1_2;

					if (pFr.Matrice_Performances[4, 1] == 0.0)
						pFr.Matrice_Performances[4, 1] = pFr.Matrice_Performances[3, 1] * Pac_mul_coef_theta_depart_perf_1_1;

					// Row cells from column 1: col0 ×0.9, col2 ×1.075, col3 ×0.8.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 1 at 2.16, an empty row becomes 1.944, 2.16, 2.322, 1.728
						// across columns 0 to 3.
						if (pFr.Matrice_Performances[i, 0] == 0.0)
							pFr.Matrice_Performances[i, 0] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_4_0;

						if (pFr.Matrice_Performances[i, 2] == 0.0)
							pFr.Matrice_Performances[i, 2] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_4_1;

						if (pFr.Matrice_Performances[i, 3] == 0.0)
							pFr.Matrice_Performances[i, 3] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_3_0;
					}

					// Absorbed-power column 1: rows 0, 1, 2 and 4 take ×0.8, ×1.2, ×0.9 and ×0.7.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_mul_coef_theta_depart_perf_1_0;

					// The four pivot-column statements read only [3,1]; with a pivot of 2.0 they
					// give 1.6, 2.4, 1.8 and 1.4.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_mul_coef_theta_depart_perf_1_1;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_mul_coef_theta_depart_perf_1_2;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * Pac_mul_coef_theta_depart_perf_4_4;

					// Row cells: col0 ×0.95, col2 ×1.05, col3 ×0.9 of column 1.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 1 at 2.0, an empty row becomes 1.9, 2.0, 2.1, 1.8 across
						// columns 0 to 3.
						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_3_4;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_2_0;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_4_2;
					}
					// The ×1000 pass comes after all cells are filled.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						for (int j = 0; j < pFr.Nb_Temp_Amont; j++)
						{
							// Five rows by four columns, each multiplied once.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

						}
					}
				}
				else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_eau_et_eau_glycolee_eau)
				{

					// Cap for this system; the default pivot is 2.96.
					ppemaxp0 = 3.7;

					// Row-3 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_1_3 = 1.15;
					// Row-2 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_3_3 = 1.075;
					// Row-4 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_3 = 1.225;
					// Row-0 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_4_3 = 0.9;
					// Column-2 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_1 = 1.2;
					// Column-1 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_2 = 1.4;
					// Column-0 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_0 = 1.6;
					// Column-4 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_4 = 0.8;
					// Row-3 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_0 = 1.11;
					// Row-2 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_2 = 1.055;
					// Row-4 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_1 = 1.165;
					// Row-0 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_4 = 0.945;
					// Column-2 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_3_2 = 1.1;
					// Column-1 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_4_2 = 1.2;
					// Column-0 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_4_1 = 1.3;
					// Column-4 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_3_3__9 = 0.9;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Eau;

					// Five amont and five aval temperatures; the pivot is [1,3].
					pFr.Val_Temp_Amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
					// The pivot [1,3] pairs aval 9.5 with amont 32.5.
					pFr.Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
					InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pFr);
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
					{
						// A declared absorbed-power pivot of 2.0 at [1,3] gives Pabs_Nom 2000.
						if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000.0;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

						if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0.0)
							throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

						// The water/water cooling codes feed the extractors and checks.
						int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau_Fr;
						int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau_Fr;

						Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_Eau_Fr(theta_depart);
						Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_Eau_Fr(theta_entres);

						bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

						if (!isOkaypremierB1)
							throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB2)
							throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB3)
							throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

						// The copy runs over pTh's five by five bounds.
						for (int i = 0; i < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							{
								pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
							}
						}
						for (int i = 0; i < pFr.Matrice_Performances.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Performances.GetLength(1); j++)
							{
								pFr.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
							}
						}

						AppliqueCorrectionSiNonCertifie(pFr.Matrice_Performances, aRT_Generateur_Thermodynamique);

					}
					else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
					{
						if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
							// The raw Val_Pabs goes to [1,3] until the final pass.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
						if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
						{
							if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
								throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
							// Val_Cop 3.0 gives 2.4. Val_Cop 5.0 gives min(4.0, 3.7) = 3.7.
							pFr.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
						}
						else
						{
							pFr.Matrice_Performances[1, 3] = 0.8 * ppemaxp0;
						}
					}

					// Taken before the fill-in and scaling at [1,3].
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pFr.Matrice_Performances[1, 3] * 1000.0;

					// Column 3: rows 0, 2, 3 and 4 take ×0.9, ×1.075, ×1.15 and ×1.225, so 2.96
					// gives 2.664, 3.182, 3.404 and 3.626.
					if (pFr.Matrice_Performances[0, 3] == 0.0)
						pFr.Matrice_Performances[0, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_4_3;

					// Each pivot-column statement reads only [1,3].
					if (pFr.Matrice_Performances[2, 3] == 0.0)
						pFr.Matrice_Performances[2, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_3_3;

					if (pFr.Matrice_Performances[3, 3] == 0.0)
						pFr.Matrice_Performances[3, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_1_3;

					if (pFr.Matrice_Performances[4, 3] == 0.0)
						pFr.Matrice_Performances[4, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_2_3;

					// Row cells from column 3: col0 ×1.6, col1 ×1.4, col2 ×1.2, col4 ×0.8.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 3 at 2.96, an empty row becomes 4.736, 4.144, 3.552, 2.96,
						// 2.368 across columns 0 to 4.
						if (pFr.Matrice_Performances[i, 0] == 0.0)
							pFr.Matrice_Performances[i, 0] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_0;

						if (pFr.Matrice_Performances[i, 1] == 0.0)
							pFr.Matrice_Performances[i, 1] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_2;

						if (pFr.Matrice_Performances[i, 2] == 0.0)
							pFr.Matrice_Performances[i, 2] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_1;

						if (pFr.Matrice_Performances[i, 4] == 0.0)
							pFr.Matrice_Performances[i, 4] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_4;
					}

					// Absorbed-power column 3: rows 0, 2, 3 and 4 take ×0.945, ×1.055, ×1.11 and
					// ×1.165.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_4;

					// With a pivot of 2.0, rows 0, 2, 3 and 4 of column 3 become 1.89, 2.11, 2.22
					// and 2.33.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_2;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_0;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_1;

					// Row cells: col0 ×1.3, col1 ×1.2, col2 ×1.1, col4 ×0.9 of column 3.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 3 at 2.0, an empty row becomes 2.6, 2.4, 2.2, 2.0, 1.8
						// across columns 0 to 4.
						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_4_1;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_4_2;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_3_2;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_3_3__9;
					}
					// The ×1000 pass comes after all cells are filled.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						for (int j = 0; j < pFr.Nb_Temp_Amont; j++)
						{
							// Five rows by five columns, each multiplied once.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

						}
					}

				}
				else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseurs_eau_air_et_eau_de_boucle_air)
				{

					// Cap for this system; the default pivot is 2.16.
					ppemaxp0 = 2.7;

					// Row-0 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_1_3 = 0.9;
					// Row-2 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_3_3 = 1.075;
					// Row-3 factor of the performance pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_3 = 1.15;
					// Column-2 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_4_3 = 1.2;
					// Column-1 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_1 = 1.4;
					// Column-0 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_2 = 1.6;
					// Column-4 factor of the performance rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_0 = 0.8;
					// Column-2 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_1_4 = 1.1;
					// Column-1 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_4_2 = 1.2;
					// Column-0 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_4_0 = 1.3;
					// Column-4 factor of the absorbed-power rows, applied to column 3.
					const double Pac_mul_coef_theta_depart_perf_3_2 = 0.9;
					// Row-0 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_3_1 = 0.95;
					// Row-2 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_0 = 1.05;
					// Row-3 factor of the absorbed-power pivot column 3.
					const double Pac_mul_coef_theta_depart_perf_2_2 = 1.1;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Air;

					// Five amont and four aval temperatures, so rows run 0 to 3; the pivot is
					// [1,3].
					pFr.Val_Temp_Amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
					// The pivot [1,3] pairs aval 27.0 with amont 32.5.
					pFr.Val_Temp_Aval = new double[] { 22.0, 27.0, 32.0, 37.0 };
					InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pFr);
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
					{
						// A declared absorbed-power pivot of 2.0 at [1,3] gives Pabs_Nom 2000.
						if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000.0;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

						if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0.0)
							throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

						// The water-to-air cooling codes feed the extractors and checks.
						int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Air_Fr;
						int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Air_Fr;

						Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_Air_Fr(theta_depart);
						Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_Air_Fr(theta_entres);

						bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

						if (!isOkaypremierB1)
							throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB2)
							throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB3)
							throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

						// The copy runs over pTh's four by five bounds.
						for (int i = 0; i < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							{
								pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
							}
						}
						for (int i = 0; i < pFr.Matrice_Performances.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Performances.GetLength(1); j++)
							{
								pFr.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
							}
						}

						AppliqueCorrectionSiNonCertifie(pFr.Matrice_Performances, aRT_Generateur_Thermodynamique);

					}
					else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
					{
						if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
							// The raw Val_Pabs goes to [1,3] until the final pass.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
						if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
						{
							if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
								throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
							// Val_Cop 2.5 gives 2.0. Val_Cop 4.0 is held at the cap of 2.7.
							pFr.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
						}
						else
						{
							pFr.Matrice_Performances[1, 3] = 0.8 * ppemaxp0;
						}
					}

					// Taken before the fill-in and scaling at [1,3].
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * pFr.Matrice_Performances[1, 3] * 1000.0;

					// Column 3: rows 0, 2 and 3 take ×0.9, ×1.075 and ×1.15.
					if (pFr.Matrice_Performances[0, 3] == 0.0)
						pFr.Matrice_Performances[0, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_1_3;

					// Each pivot-column statement reads only [1,3]. A pivot of 2.16 gives 1.944,
					// 2.322 and 2.484.
					if (pFr.Matrice_Performances[2, 3] == 0.0)
						pFr.Matrice_Performances[2, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_3_3;

					if (pFr.Matrice_Performances[3, 3] == 0.0)
						pFr.Matrice_Performances[3, 3] = pFr.Matrice_Performances[1, 3] * Pac_mul_coef_theta_depart_perf_2_3;

					// Row cells from column 3: col0 ×1.6, col1 ×1.4, col2 ×1.2, col4 ×0.8.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 3 at 2.16, an empty row becomes 3.456, 3.024, 2.592, 2.16,
						// 1.728 across columns 0 to 4.
						if (pFr.Matrice_Performances[i, 0] == 0.0)
							pFr.Matrice_Performances[i, 0] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_2;

						if (pFr.Matrice_Performances[i, 1] == 0.0)
							pFr.Matrice_Performances[i, 1] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_1;

						if (pFr.Matrice_Performances[i, 2] == 0.0)
							pFr.Matrice_Performances[i, 2] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_4_3;

						if (pFr.Matrice_Performances[i, 4] == 0.0)
							pFr.Matrice_Performances[i, 4] = pFr.Matrice_Performances[i, 3] * Pac_mul_coef_theta_depart_perf_1_0;
					}

					// Absorbed-power column 3: rows 0, 2 and 3 take ×0.95, ×1.05 and ×1.1.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_3_1;

					// With a pivot of 2.0, rows 0, 2 and 3 of column 3 become 1.9, 2.1 and 2.2.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_0;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pac_mul_coef_theta_depart_perf_2_2;

					// Row cells: col0 ×1.3, col1 ×1.2, col2 ×1.1, col4 ×0.9 of column 3.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 3 at 2.0, an empty row becomes 2.6, 2.4, 2.2, 2.0, 1.8
						// across columns 0 to 4.
						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_4_0;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_4_2;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_1_4;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Pac_mul_coef_theta_depart_perf_3_2;
					}
					// The ×1000 pass comes after all cells are filled.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						for (int j = 0; j < pFr.Nb_Temp_Amont; j++)
						{
							// Four rows by five columns, each multiplied once.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
						}
					}

				}
				else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_air)
				{

					// Cap for this system; the default pivot is 2.96.
					ppemaxp0 = 3.7;

					// Row-0 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_1_3 = 0.9;
					// Row-2 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_3_3 = 1.075;
					// Row-3 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_3 = 1.15;
					// Column-2 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_1 = 0.9;
					// Column-0 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_0 = 1.1;
					// Column-3 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_2 = 0.8;
					// Column-2 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_2_2 = 0.95;
					// Column-0 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_4 = 1.05;
					// Column-3 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_2_1 = 1.1;
					// Row-0 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_1_1 = 0.95;
					// Row-2 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_1_0 = 1.05;
					// Row-3 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_1_2 = 1.1;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Air;

					// Four amont and four aval temperatures; the pivot is [1,1].
					pFr.Val_Temp_Amont = new double[] { 7.5, 12.5, 17.5, 22.5 };
					// The pivot [1,1] pairs aval 27.0 with amont 12.5.
					pFr.Val_Temp_Aval = new double[] { 22.0, 27.0, 32.0, 37.0 };
					InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pFr);
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
					{
						// A declared absorbed-power pivot of 2.0 at [1,1] gives Pabs_Nom 2000.
						if (aRT_Generateur_Thermodynamique.Pabs[1, 1] != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 1] * 1000.0;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

						if (aRT_Generateur_Thermodynamique.Performance[1, 1] == 0.0)
							throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

						// This system's own cooling codes feed the extractors and checks.
						int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_De_Nappe_Air_Fr;
						int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_De_Nappe_Air_Fr;

						Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_De_Nappe_Air_Fr(theta_depart);
						Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_De_Nappe_Air_Fr(theta_entres);

						bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

						if (!isOkaypremierB1)
							throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB2)
							throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB3)
							throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

						// The copy runs over pTh's four by four bounds.
						for (int i = 0; i < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							{
								pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
							}
						}
						for (int i = 0; i < pFr.Matrice_Performances.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Performances.GetLength(1); j++)
							{
								pFr.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
							}
						}

						AppliqueCorrectionSiNonCertifie(pFr.Matrice_Performances, aRT_Generateur_Thermodynamique);

					}
					else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
					{
						if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
							// The raw Val_Pabs goes to [1,1] until the final pass.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
						if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
						{
							if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
								throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
							// Val_Cop 3.0 gives 2.4. Val_Cop 5.0 gives min(4.0, 3.7) = 3.7.
							pFr.Matrice_Performances[1, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
						}
						else
						{
							pFr.Matrice_Performances[1, 1] = 0.8 * ppemaxp0;
						}
					}

					// Taken before the fill-in and scaling at [1,1].
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * pFr.Matrice_Performances[1, 1] * 1000.0;

					// Column 1: rows 0, 2 and 3 take ×0.9, ×1.075 and ×1.15 of [1,1].
					if (pFr.Matrice_Performances[0, 1] == 0.0)
						pFr.Matrice_Performances[0, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_1_3;

					// Each pivot-column statement reads only [1,1]. A pivot of 2.96 gives 2.664,
					// 3.182 and 3.404.
					if (pFr.Matrice_Performances[2, 1] == 0.0)
						pFr.Matrice_Performances[2, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_3_3;

					if (pFr.Matrice_Performances[3, 1] == 0.0)
						pFr.Matrice_Performances[3, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_2_3;

					// Row cells from column 1: col0 ×1.1, col2 ×0.9, col3 ×0.8.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 1 at 2.96, an empty row becomes 3.256, 2.96, 2.664, 2.368
						// across columns 0 to 3.
						if (pFr.Matrice_Performances[i, 0] == 0.0)
							pFr.Matrice_Performances[i, 0] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_3_0;

						if (pFr.Matrice_Performances[i, 2] == 0.0)
							pFr.Matrice_Performances[i, 2] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_3_1;

						if (pFr.Matrice_Performances[i, 3] == 0.0)
							pFr.Matrice_Performances[i, 3] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_3_2;
					}

					// Absorbed-power column 1: rows 0, 2 and 3 take ×0.95, ×1.05 and ×1.1.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_1_1;

					// With a pivot of 2.0, rows 0, 2 and 3 of column 1 become 1.9, 2.1 and 2.2.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_1_0;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_1_2;

					// Row cells: col0 ×1.05, col2 ×0.95, col3 ×1.1 of column 1.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						// With column 1 at 2.0, an empty row becomes 2.1, 2.0, 1.9, 2.2 across
						// columns 0 to 3.
						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_3_4;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_2_2;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_2_1;
					}
					// The ×1000 pass comes after all cells are filled.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						for (int j = 0; j < pFr.Nb_Temp_Amont; j++)
						{
							// Four rows by four columns, each multiplied once.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
						}
					}

				}
				else if (aRT_Generateur_Thermodynamique.Sys_Thermo_Fr == E_Systeme_Thermodynamique_Refroidissement.Refroidisseur_eau_de_nappe_eau)
				{

					// Cap for this system; the default pivot is 2.96.
					ppemaxp0 = 3.7;

					// Row-3 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_1_3 = 1.15;
					// Row-2 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_3_3 = 1.075;
					// Row-4 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_3 = 1.225;
					// Row-0 factor of the performance pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_4_3 = 0.9;
					// Column-2 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_1_2 = 0.9;
					// Column-0 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_1_0 = 1.1;
					// Column-3 factor of the performance rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_1_1 = 0.8;
					// Row-3 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_0 = 1.11;
					// Row-2 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_2 = 1.055;
					// Row-4 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_1 = 1.165;
					// Row-0 factor of the absorbed-power pivot column 1.
					const double Pac_mul_coef_theta_depart_perf_2_4 = 0.945;
					// Column-2 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_0 = 0.95;
					// Column-0 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_4_0 = 1.05;
					// Column-3 factor of the absorbed-power rows, applied to column 1.
					const double Pac_mul_coef_theta_depart_perf_3_2 = 1.1;

					pFr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
					pFr.Id_Fl_Aval = E_Id_Fluide.Eau;

					// Four amont and five aval temperatures; the pivot is [1,1].
					pFr.Val_Temp_Amont = new double[] { 7.5, 12.5, 17.5, 22.5 };
					// Five aval entries by four amont entries. The pivot [1,1] pairs aval 9.5 with
					// amont 12.5.
					pFr.Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };
					InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, pFr);
					pFr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
					pFr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

					if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
					{
						// A declared absorbed-power pivot of 2.0 at [1,1] gives Pabs_Nom 2000.
						if (aRT_Generateur_Thermodynamique.Pabs[1, 1] != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 1] * 1000.0;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

						if (aRT_Generateur_Thermodynamique.Performance[1, 1] == 0.0)
							throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

						// RT2012's input gives the groundwater/water chiller's temperatures on the water/water cooling axes.
						int theta_depart = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau_Fr;
						// The amont code is read from the same water/water field as the
						// water/water cooler's, and the extractors below are the water/water ones.
						int theta_entres = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau_Fr;

						Double[] extract_temps_aval = new Outils_Prepro_Generateur().extractTemps_Aval_Eau_Eau_Fr(theta_depart);
						Double[] extract_temps_entres = new Outils_Prepro_Generateur().extractTemps_Amont_Eau_Eau_Fr(theta_entres);

						bool isOkaypremierB1 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB2 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);
						bool isOkaypremierB3 = new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, pFr.Val_Temp_Aval, pFr.Val_Temp_Amont, extract_temps_aval, extract_temps_entres);

						if (!isOkaypremierB1)
							throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB2)
							throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
						if (!isOkaypremierB3)
							throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

						// The copy runs over pTh's five by four bounds.
						for (int i = 0; i < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							{
								pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
							}
						}
						for (int i = 0; i < pFr.Matrice_Performances.GetLength(0); i++)
						{
							for (int j = 0; j < pFr.Matrice_Performances.GetLength(1); j++)
							{
								pFr.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
							}
						}

						AppliqueCorrectionSiNonCertifie(pFr.Matrice_Performances, aRT_Generateur_Thermodynamique);

					}
					else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
					{
						if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
						{
							pFr.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
							// The raw Val_Pabs goes to [1,1] until the final pass.
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = aRT_Generateur_Thermodynamique.Val_Pabs;
						}
						else
							throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
						if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
						{
							if (aRT_Generateur_Thermodynamique.Val_Cop == 0.0)
								throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
							// Val_Cop 3.0 gives 2.4. Val_Cop 5.0 gives min(4.0, 3.7) = 3.7.
							pFr.Matrice_Performances[1, 1] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, ppemaxp0);
						}
						else
						{
							pFr.Matrice_Performances[1, 1] = 0.8 * ppemaxp0;
						}
					}

					// Taken before the fill-in and scaling at [1,1].
					pFr.Pn_Gen = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * pFr.Matrice_Performances[1, 1] * 1000.0;

					// Pivot column 1: rows 0, 2, 3 and 4 take ×0.9, ×1.075, ×1.15 and ×1.225 of
					// [1,1], so 2.96 gives 2.664, 3.182, 3.404 and 3.626. Each reads only [1,1].
					if (pFr.Matrice_Performances[0, 1] == 0.0)
						pFr.Matrice_Performances[0, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_4_3;

					if (pFr.Matrice_Performances[2, 1] == 0.0)
						pFr.Matrice_Performances[2, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_3_3;

					if (pFr.Matrice_Performances[3, 1] == 0.0)
						pFr.Matrice_Performances[3, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_1_3;

					if (pFr.Matrice_Performances[4, 1] == 0.0)
						pFr.Matrice_Performances[4, 1] = pFr.Matrice_Performances[1, 1] * Pac_mul_coef_theta_depart_perf_2_3;

					// Row cells from column 1: col0 ×1.1, col2 ×0.9, col3 ×0.8. Column 1 at 2.96
					// gives 3.256, 2.664 and 2.368. The loop never writes column 1, so it must be
					// complete first.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						if (pFr.Matrice_Performances[i, 0] == 0.0)
							pFr.Matrice_Performances[i, 0] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_1_0;

						if (pFr.Matrice_Performances[i, 2] == 0.0)
							pFr.Matrice_Performances[i, 2] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_1_2;

						if (pFr.Matrice_Performances[i, 3] == 0.0)
							pFr.Matrice_Performances[i, 3] = pFr.Matrice_Performances[i, 1] * Pac_mul_coef_theta_depart_perf_1_1;
					}

					// Absorbed-power column 1: rows 0, 2, 3 and 4 take ×0.945, ×1.055, ×1.11 and
					// ×1.165 of [1,1], so 2.0 gives 1.89, 2.11, 2.22 and 2.33.
					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_2_4;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_2_2;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_2_0;

					if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0.0)
						pFr.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * Pac_mul_coef_theta_depart_perf_2_1;

					// Row cells: col0 ×1.05, col2 ×0.95, col3 ×1.1 of column 1. Column 1 at 2.0
					// gives 2.1, 1.9 and 2.2.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_4_0;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_3_0;

						if (pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0.0)
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Pac_mul_coef_theta_depart_perf_3_2;
					}
					// The single ×1000 pass runs after every cell is filled, over five rows by
					// four columns. A pivot of 2.0 becomes 2000, matching Pabs_Nom.
					for (int i = 0; i < pFr.Nb_Temp_Aval; i++)
					{
						for (int j = 0; j < pFr.Nb_Temp_Amont; j++)
						{
							pFr.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;

						}
					}

				}
				else
				{
					// Any other cooling system type is rejected.
					throw new InputDataException("Le type de générateur thermodynamique de refroidissement que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
				}


				// RE2020-only part left out: the parent production-storage id (absent from RT2012's generator input).

                return pFr;


            }
            else
            {
                // A mode other than the three single-service ones is rejected, and the field name
                // is passed along with the generator.
                throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
            }
        }

    }
}
