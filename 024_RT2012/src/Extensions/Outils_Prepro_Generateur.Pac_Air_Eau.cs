/*
 * Builds two matrices for three generator variants over a fixed grid of temperatures, with rows
 * following the Temp_Aval list and columns following the Temp_Amont list. One matrix holds
 * performance coefficients and the other holds full-load absorbed power in watts. Each method
 * takes one of two paths. With Statut_Donnee 1 it validates and copies full matrices supplied by
 * the caller. With Statut_Donnee 2 it starts from a single pivot cell. It then fills every cell
 * still equal to zero by multiplying another cell by a fixed ratio, first down the pivot column
 * and then across each row from that column, and finally scales the power matrix by 1000.
 */
using System;
using System.Linq;

namespace RT2012.Extensions
{
    /// <summary>
    /// Classe regroupant les outils liés au traitement des matrices des générateurs
    /// </summary>
    public partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Fills 5 × 5 matrices for the variant whose column temperatures run from -15 to 20; the
        /// pivot cell is [1, 3], at row 32.5 and column 7.0. With Statut_Donnee 1 the three input
        /// matrices must be 5 × 5 and nonzero at the pivot. With 2, only Val_Pabs and, when
        /// Statut_Val_Pivot is 1, Val_Cop are read. Any other Statut_Donnee leaves both matrices at
        /// zero, so every derived cell stays zero too. The arrays held by the ref parameters are
        /// replaced by new ones, never read.
        /// </summary>
        public  void Create_Matrices_Pac_air_exterieur_eau_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont
            , ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge
            , int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Assigned once the performance pivot is known and used only to derive column 1 of
            // each row.
            double Rapport_de_Min_COP;

            // Multipliers from a row's column 3, or from its column 1 for column 0, when filling
            // the other columns of the performance matrix.
            const double Ratio_COP_MinCOP_temp_ete_VCV = 0.8;
            const double Ratio_COP_MinCOP_temp_ete_VCZ = 1.25;

            // Multipliers from a row's column 3, or from its column 1 for column 0, when filling
            // the other columns of the power matrix.
            const double Ratio_COP_MinCOP_temp_exterieure_min_mi_saison = 0.86;
            const double Ratio_COP_MinCOP_temp_exterieure_min_plein_hiver = 0.95;

            const double Ratio_P_abs_Pt_data_temp_exterieure_min_mi_saison = 1.13;
            const double Ratio_P_abs_Pt_data_temp_exterieure_min_plein_hiver = 0.92;

            // Links of the performance pivot-column chain; COP_Temp_eau also scales Val_Cop or
            // COP_util_max on the pivot-value path.
            const double COP_temp_eau_VCV = 0.80;
            const double COP_Temp_eau = 0.80;
            const double COP_temp_eau_VCZ = 1.10;
            const double COP_temp_ete_VCZ = 0.80;
            // Links of the power pivot-column chain, starting from row 1.
            const double P_abs_paTemp_min_mivi = 0.91;
            const double P_abs_paTemp_min_plhi = 1.09;
            const double ratio_PabsTempEte = 0.915;
            const double ratio_PabsTempEau = 0.90;
			double[] Temp_Amont_Chaud;
            double[] Temp_Aval_Chaud;

            double[] Temp_Amont_Chaud_VC_VCV;
            double[] Temp_Aval_Chaud_VC_VCV;
            // The lengths of these lists set the matrix size, so they also fix the dimensions the
            // input matrices must have; the literal indices 0 to 4 below need at least five
            // entries in each.
            Temp_Amont_Chaud_VC_VCV = new double[] { -15.0, -7.0, 2.0, 7.0, 20.0 };
            Temp_Aval_Chaud_VC_VCV = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };


			// The caller gets these grids back to index the returned matrices; the array
			// references are shared, not copied.
			Val_Temp_Amont = Temp_Amont_Chaud_VC_VCV;
			Val_Temp_Aval = Temp_Aval_Chaud_VC_VCV;

			Temp_Amont_Chaud = Val_Temp_Amont;
			Temp_Aval_Chaud = Val_Temp_Aval;
			// Verification que les matrices foumnies par le moteur sont OK
			int lNbreTemp_Amont_Chaud = Temp_Amont_Chaud.Length;
            int lNbreTemp_Aval_Chaud = Temp_Aval_Chaud.Length;

            // New zero-filled matrices. Zero means "not yet known" for every filling step below,
            // which is what lets the pivot path derive the whole matrix from one cell.
            Matrice_Performances = new Double[lNbreTemp_Aval_Chaud, lNbreTemp_Amont_Chaud];
            Matrice_Puissance_Absorbee_Pleine_Charge = new Double[lNbreTemp_Aval_Chaud, lNbreTemp_Amont_Chaud];

            // Statut_Donnee picks the source. Pabs, Performance and COR are read only under 1, and
            // Val_Pabs and Val_Cop only under 2.
            if (Statut_Donnee == 1)
            {
                // Dimension checks run before any read of the inputs, so fixed-index reads such as
                // [1, 3] cannot go out of range; the first mismatch throws.
                if (Performance.GetLength(0) != lNbreTemp_Aval_Chaud)
                    throw new InputDataException($"La matrice des performances doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Performance.GetLength(1) != lNbreTemp_Amont_Chaud)
                    throw new InputDataException($"La matrice des performances doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(0) != lNbreTemp_Aval_Chaud)
                    throw new InputDataException($"La matrice des puissances absorbées doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Pabs.GetLength(1) != lNbreTemp_Amont_Chaud)
                    throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(0) != lNbreTemp_Aval_Chaud)
                    throw new InputDataException($"La matrice des indiateurs de certification doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

                if (COR.GetLength(1) != lNbreTemp_Amont_Chaud)
                    throw new InputDataException($"La matrice des indiateurs de certification doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");


                // Both pivots must be nonzero because every cell derived below is a multiple of
                // the pivot.
                if (Pabs[1, 3] == 0)
                    throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                if (Performance[1, 3] == 0)
                    throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des performances est nulle");

                // The lists chosen by the two choice codes go with the grids to
                // checkValeursDefauts. As the messages state, a false result means cells outside
                // the needed ones are nonzero, and each of the three matrices is checked in turn.
                double[] lValeurTempAval = extractTemps_Aval_Air_Eau_Ch(lChoix_Temps_Aval);
                double[] lValeurTempAmont = extractTemps_Amont_Air_Eau_Ch(lChoix_Temps_Amont);

                if (!checkValeursDefauts(Performance, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
                {
                    throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(Pabs, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
                {
                    throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(COR, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
                {
                    throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }

                // Affectation des matrices
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    // Copying into the new array keeps the in-place filling and scaling below from
                    // touching the caller's Pabs.
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                }
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                        Matrice_Performances[i, j] = Performance[i, j];
                }

                // COR marks each cell. A 2 lowers that performance by 10%, so 3.0 becomes 2.7, and
                // a 1 keeps it. Any other value throws unless the performance cell is zero. This
                // runs before extrapolation, so cells derived from a reduced pivot inherit the
                // reduction.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0.0)
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                    }
                }
            }
            else if (Statut_Donnee == 2) // valeur pivot
            {
                // Only the [1, 3] cells are set here; the extrapolation below derives the rest of
                // both matrices.
                if (Val_Pabs != 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Val_Pabs;
                }
                else
                    throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

                // With Statut_Val_Pivot 1 the pivot is 0.80 × Val_Cop capped at COP_util_max:
                // Val_Cop 4 with COP_util_max 3 gives min(3.2, 3) = 3.0, and Val_Cop 3 gives 2.4.
                // Otherwise Val_Cop is ignored and the pivot is 0.80 × COP_util_max.
                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0.0)
                        throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des performances est nulle");

                    Matrice_Performances[1, 3] = Math.Min(COP_Temp_eau * Val_Cop, COP_util_max);
                }
                else
                    Matrice_Performances[1, 3] = COP_Temp_eau * COP_util_max;
            }

            // The threshold compares pivot × 1000 with 100, i.e. the pivot with 0.1. A pivot of
            // 3.0 gives 3000, so the ratio is 0.6; a pivot of 0.05 gives 50 and a ratio of 0.5.
            if (Matrice_Performances[1, 3] * 1000.0 < 100.0)
                Rapport_de_Min_COP = 0.5;
            else Rapport_de_Min_COP = 0.6;

            // Les valeurs pivots de la matrice Performance
            if (Matrice_Performances[0, 3] == 0.0)
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3] * COP_temp_eau_VCZ;
            // Column 3 is filled first because each row's other columns are derived from it. Rows
            // 0 and 2 come from row 1, row 3 from row 2 and row 4 from row 3, so the order
            // matters. With pivot 3.0 the results are row 0 = 3.3, row 2 = 2.4, row 3 = 1.92 and
            // row 4 = 1.536. A nonzero supplied cell is kept and feeds the next link instead.
            if (Matrice_Performances[2, 3] == 0.0)
                Matrice_Performances[2, 3] = Matrice_Performances[1, 3] * COP_temp_eau_VCV;
            if (Matrice_Performances[3, 3] == 0.0)
                Matrice_Performances[3, 3] = Matrice_Performances[2, 3] * COP_Temp_eau;
            if (Matrice_Performances[4, 3] == 0.0)
                Matrice_Performances[4, 3] = Matrice_Performances[3, 3] * COP_temp_ete_VCZ;

            // Les autres valeurs de la matrice Performance
            for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
            {
                // Columns 1, 2 and 4 scale column 3, while column 0 scales column 1, so column 1
                // must be filled before column 0. Row 1 with pivot 3.0 gives column 1 = 1.8,
                // column 2 = 2.4, column 4 = 3.75 and column 0 = 1.44.
                if (Matrice_Performances[i, 1] == 0.0)
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 3] * Rapport_de_Min_COP;
                if (Matrice_Performances[i, 2] == 0.0)
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * Ratio_COP_MinCOP_temp_ete_VCV;
                if (Matrice_Performances[i, 4] == 0.0)
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * Ratio_COP_MinCOP_temp_ete_VCZ;
                if (Matrice_Performances[i, 0] == 0.0)
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * Ratio_COP_MinCOP_temp_ete_VCV;
            }


            // Les valeurs pivots de la matrice Pabs
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * P_abs_paTemp_min_plhi;
            // The power pivot column follows the same chain shape: rows 0 and 2 from row 1, row 3
            // from row 2 and row 4 from row 3. A pivot of 2 gives row 0 = 2.18, row 2 = 1.8, row 3
            // = 1.647 and row 4 ≈ 1.499.
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * ratio_PabsTempEau;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * ratio_PabsTempEte;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0.0)
                Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * P_abs_paTemp_min_mivi;

            // Les autres valeurs de la matrice Pabs
            for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
            {
                // Row 1 with a power pivot of 2 gives column 1 = 1.72, column 2 = 1.9 and column 4
                // = 2.26. Column 0 = 1.72 × 0.92 = 1.5824, which again needs column 1 first.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_COP_MinCOP_temp_exterieure_min_mi_saison;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_COP_MinCOP_temp_exterieure_min_plein_hiver;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Ratio_P_abs_Pt_data_temp_exterieure_min_mi_saison;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Ratio_P_abs_Pt_data_temp_exterieure_min_plein_hiver;
            }

            //CONVERTION EN WATTS
            for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
            {
                // Runs once after all filling, so supplied and derived cells are scaled alike; a
                // pivot of 2 ends as 2000, and the performance matrix is left unscaled.
                for (int j = 0; j < lNbreTemp_Amont_Chaud; j++)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
                }
            }
        }

		/// <summary>
		/// Same flow as the method above for a variant with column temperatures from 5 to 25 and
		/// the same row temperatures; the pivot is [L_Aval, L_Amont] = [1, 3], at row 32.5 and
		/// column 20.0. Column choices go through extractTemps_Amont_Air_Extrait_Eau_Ch. There is
		/// no minimum-COP ratio, and every non-pivot column comes straight from column 3. Any other
		/// Statut_Donnee leaves both matrices at zero.
		/// </summary>
		public void Create_Matrices_Pac_air_extrait_eau_Ch(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont
			, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge
			, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			// Inscrire ici les valeurs des extrapolations à appliquer en fonction des températures
			const double Ratio_COP_MinCOP_temp_ete_VCV = 0.86;
			const double Ratio_COP_MinCOP_temp_ete_VCZ = 1.13;

			// Each constant is only a multiplier; the filling steps below, not the names, decide
			// which matrix and cell it scales.
			const	double	Ratio_COP_MinCOP_temp_exterieure_min_mi_saison			=	0.83;
			const	double	Ratio_COP_MinCOP_temp_exterieure_min_plein_hiver			=	1.22;

			const	double	Ratio_P_abs_Pt_data_temp_exterieure_min_mi_saison		=	1.15;
			const	double	Ratio_P_abs_Pt_data_temp_exterieure_min_plein_hiver		=	0.80;


			const	double	COP_temp_eau_VCV										=	1.14;
			const	double	COP_Temp_Ext		=	0.80;
			const	double	COP_temp_eau_VCZ										=	0.67;
			const	double	COP_temp_ete_VCZ										=	0.93;

			const	double	P_abs_paTemp_min_mivi									=	0.89;
			const	double	P_abs_paTemp_min_plhi									=	1.04;
			const	double  ratio_PabsTempEte										=	0.89;
			const	double	ratio_PabsTempEau										=	0.78;
			const	double	ratio_PabsTempInter										=	0.67;
			const	double	ratio_PabsTempMax										=	1.11;
			double[] Temp_Amont_Chaud;
			double[] Temp_Aval_Chaud;

			double[] Temp_Amont_Chaud_VC_VCZ;
			double[] Temp_Aval_Chaud_VC_VCZ;

			// Five column and five row temperatures; the literal indices 0 to 4 below need at
			// least five of each.
			Temp_Amont_Chaud_VC_VCZ = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0 };
			Temp_Aval_Chaud_VC_VCZ = new double[] { 23.5, 32.5, 42.5, 51.0, 60.0 };

			// The grids are handed back to the caller as shared references, and any arrays passed
			// in are discarded unread.
			Val_Temp_Amont = Temp_Amont_Chaud_VC_VCZ;
			Val_Temp_Aval = Temp_Aval_Chaud_VC_VCZ;
			Temp_Amont_Chaud = Val_Temp_Amont;
			Temp_Aval_Chaud = Val_Temp_Aval;
			// Verification que les matrices foumnies par le moteur sont OK
			int lNbreTemp_Amont_Chaud = Temp_Amont_Chaud.Length;
			int lNbreTemp_Aval_Chaud = Temp_Aval_Chaud.Length;

			// Zero-filled, so every cell not set by the chosen path is later derived.
			Matrice_Performances = new Double[lNbreTemp_Aval_Chaud, lNbreTemp_Amont_Chaud];
			Matrice_Puissance_Absorbee_Pleine_Charge = new Double[lNbreTemp_Aval_Chaud, lNbreTemp_Amont_Chaud];

			// The pivot coordinates are used for validation, the pivot cells and column 3; the
			// pivot-column chains still use the literal rows 0 to 4.
			int L_Aval = 1;
			int L_Amont = 3;

			// Pabs, Performance and COR are read only under Statut_Donnee 1, and Val_Pabs and
			// Val_Cop only under 2.
			if (Statut_Donnee == 1)
			{
				// Same checks as above; they must come before the [L_Aval, L_Amont] reads.
				if (Performance.GetLength(0) != lNbreTemp_Aval_Chaud)
					throw new InputDataException($"La matrice des performances doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

				if (Performance.GetLength(1) != lNbreTemp_Amont_Chaud)
					throw new InputDataException($"La matrice des performances doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

				if (Pabs.GetLength(0) != lNbreTemp_Aval_Chaud)
					throw new InputDataException($"La matrice des puissances absorbées doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

				if (Pabs.GetLength(1) != lNbreTemp_Amont_Chaud)
					throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

				if (COR.GetLength(0) != lNbreTemp_Aval_Chaud)
					throw new InputDataException($"La matrice des indiateurs de certification doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

				if (COR.GetLength(1) != lNbreTemp_Amont_Chaud)
					throw new InputDataException($"La matrice des indiateurs de certification doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

				// A zero pivot in either supplied matrix throws, since every derived cell scales
				// from it.
				if (Pabs[L_Aval,L_Amont] == 0)
					throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
				if (Performance[L_Aval, L_Amont] == 0)
					throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des performances est nulle");

				double[] lValeurTempAval = extractTemps_Aval_Air_Eau_Ch(lChoix_Temps_Aval);
				// Row choices reuse extractTemps_Aval_Air_Eau_Ch, while column choices use the
				// extract-air list.
				double[] lValeurTempAmont = extractTemps_Amont_Air_Extrait_Eau_Ch(lChoix_Temps_Amont);

				if (!checkValeursDefauts(Performance, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
				{

					throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				}

				if (!checkValeursDefauts(Pabs, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
				{
					throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				}

				if (!checkValeursDefauts(COR, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
				{
					throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				}

				// Affectation des matrices
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					// Copied into the new array, so the later filling and scaling leave the
					// caller's Pabs untouched.
					for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
				}
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
						Matrice_Performances[i, j] = Performance[i, j];
				}

				// COR pass as above: a 2 scales the cell by 0.9, a 1 keeps it, and anything else
				// throws on a nonzero performance cell.
				for (int i = 0; i < COR.GetLength(0); i++)
				{
					for (int j = 0; j < COR.GetLength(1); j++)
					{
						if (COR[i, j] == 2)
							Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
						else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0.0)
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");

					}
				}
			}
			else if (Statut_Donnee == 2) // valeur pivot
			{
				if (Val_Pabs != 0)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] = Val_Pabs;
				}
				else
					throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

				// The pivot COP is min(0.80 × Val_Cop, COP_util_max), or 0.80 × COP_util_max when
				// Statut_Val_Pivot is not 1. For example, Val_Cop 5 with COP_util_max 3.5 gives
				// min(4.0, 3.5) = 3.5.
				if (Statut_Val_Pivot == 1)
				{
					if (Val_Cop == 0.0)
						throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des performances est nulle");

					Matrice_Performances[L_Aval, L_Amont] = Math.Min(COP_Temp_Ext * Val_Cop, COP_util_max);
				}
				else
					Matrice_Performances[L_Aval, L_Amont] = COP_Temp_Ext * COP_util_max;
			}

			// Les valeurs pivots de la matrice Performance
			if (Matrice_Performances[0, L_Amont] == 0.0)
				Matrice_Performances[0, L_Amont] = Matrice_Performances[1, L_Amont] * Ratio_COP_MinCOP_temp_ete_VCZ;
			// Performance column 3 chains as row 0 = row 1 × 1.13, row 2 = row 1 × 0.86, row 3 =
			// row 2 × 0.86 and row 4 = row 3 × 0.83. With pivot 3.0 this gives 3.39, 2.58, 2.2188
			// and about 1.8416.
			if (Matrice_Performances[2, L_Amont] == 0.0)
				Matrice_Performances[2, L_Amont] = Matrice_Performances[1, L_Amont] * Ratio_COP_MinCOP_temp_ete_VCV;
			if (Matrice_Performances[3, L_Amont] == 0.0)
				Matrice_Performances[3, L_Amont] = Matrice_Performances[2, L_Amont] * Ratio_COP_MinCOP_temp_ete_VCV;
			if (Matrice_Performances[4, L_Amont] == 0.0)
				Matrice_Performances[4, L_Amont] = Matrice_Performances[3, L_Amont] * Ratio_COP_MinCOP_temp_exterieure_min_mi_saison;

			// Les autres valeurs de la matrice Performance
			for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
			{
				// Each other column comes straight from column 3 (× 0.67, 0.93, 0.89 and 1.04 for
				// columns 0, 1, 2 and 4), so their order does not matter. Row 1 with pivot 3.0
				// gives 2.01, 2.79, 2.67 and 3.12.
				if (Matrice_Performances[i, 0] == 0.0)
					Matrice_Performances[i, 0] = Matrice_Performances[i, L_Amont] * COP_temp_eau_VCZ;
				if (Matrice_Performances[i, 1] == 0.0)
					Matrice_Performances[i,1] = Matrice_Performances[i, L_Amont] * COP_temp_ete_VCZ;
				if (Matrice_Performances[i, 2] == 0.0)
					Matrice_Performances[i, 2] = Matrice_Performances[i, L_Amont] * P_abs_paTemp_min_mivi;
                if (Matrice_Performances[i, 4] == 0.0)
					Matrice_Performances[i, 4] = Matrice_Performances[i, L_Amont] * P_abs_paTemp_min_plhi;
			}


			// Les valeurs pivots de la matrice Pabs
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0, L_Amont] == 0.0)
				Matrice_Puissance_Absorbee_Pleine_Charge[0, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[1, L_Amont] * Ratio_P_abs_Pt_data_temp_exterieure_min_plein_hiver;
			// Power column 3 chains as row 0 = row 1 × 0.80, row 2 = row 1 × 1.22, row 3 = row 2 ×
			// 1.15 and row 4 = row 3 × 1.14. A pivot of 2 gives 1.6, 2.44, 2.806 and 3.19884.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2, L_Amont] == 0.0)
				Matrice_Puissance_Absorbee_Pleine_Charge[2, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[1, L_Amont] * Ratio_COP_MinCOP_temp_exterieure_min_plein_hiver;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, L_Amont] == 0.0)
				Matrice_Puissance_Absorbee_Pleine_Charge[3, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[2, L_Amont] * Ratio_P_abs_Pt_data_temp_exterieure_min_mi_saison;
            if (Matrice_Puissance_Absorbee_Pleine_Charge[4, L_Amont] == 0.0)
				Matrice_Puissance_Absorbee_Pleine_Charge[4, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[3, L_Amont] * COP_temp_eau_VCV;

			// Les autres valeurs de la matrice Pabs
			for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
			{
                // Columns 0, 1, 2 and 4 scale column 3 by 0.89, 0.78, 0.67 and 1.11; row 1 with
                // pivot 2 gives 1.78, 1.56, 1.34 and 2.22.
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] * ratio_PabsTempEte;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] * ratio_PabsTempEau;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] * ratio_PabsTempInter;
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] * ratio_PabsTempMax;
			}

			//CONVERTION EN WATTS
			for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
			{
				// Applied once after all filling, so supplied and derived power cells are scaled
				// alike; the performance matrix keeps its values.
				for (int j = 0; j < lNbreTemp_Amont_Chaud; j++)
				{
					Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
				}
			}
		}

		/// <summary>
		/// Same flow for a 7 × 6 grid, with rows from 5 to 65 and columns from 5 to 30; the pivot
		/// is [L_Aval, L_Amont] = [4, 3], at row 45.0 and column 20.0. Both lists for
		/// checkValeursDefauts come from the _Ecs extract methods. Every pivot-column cell is
		/// derived directly from the pivot rather than chained, the non-pivot columns include
		/// column 5, and the pivot COP factor 0.80 is written inline.
		/// </summary>
		public void Create_Matrices_Pac_air_extrait_eau_Ecs(string Name,int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max,double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont
			, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge
			, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
		{
			//Ces termes sont déterminés par le calcul mais fixé par défaut ici
			{
				// The enclosing braces only scope these locals, and each constant is a plain
				// multiplier whose use is set by the filling steps below.
				const double Ratio_COP_MinCOP_temp_ete_VCV = 1.2;
				const double Ratio_COP_MinCOP_temp_ete_VCZ = 0.8;

				const	double	Ratio_COP_MinCOP_temp_exterieure_min_mi_saison			=	1.6;
				const	double	Ratio_COP_MinCOP_temp_exterieure_min_plein_hiver			=	1.4;

				const	double	Ratio_P_abs_Pt_data_temp_exterieure_min_mi_saison		=	1.8;
				const	double	Ratio_P_abs_Pt_data_temp_exterieure_min_plein_hiver		=	0.6;

				const	double	COP_temp_Intermediaire_5N_mi_saison_V343_V728			=	1.1;
				const	double	COP_temp_Intermediaire_5N_plein_hiver_V343_V728			=	1.2;
				const	double	COP_temp_Intermediaire_20_mi_saison_V343_V728			=	0.9;
				const	double	COP_temp_Intermediaire_20_plein_hiver_V343_V728			=	1.3;

				const	double	COP_temp_Intermediaire_5N_mi_saison_V1043				=	0.8;
				const	double	COP_temp_Intermediaire_5N_plein_hiver_V1043				=	1.4;
				const	double	COP_temp_Intermediaire_20_mi_saison_V1043				=	0.9;
				const	double	COP_temp_Intermediaire_20_plein_hiver_V1043				=	1.1;
				const	double	COP_35_5N_plein_hiver_V1043								=	0.85;

				const	double	P_abs_Pt_data_5N_plein_hiver_V343_V728					=	0.8;

				const	double	P_abs_temp_Intermediaire_5N_plein_hiver_V1043			=	0.9;
				const	double	P_abs_Pt_data_20_mi_saison_V1043						=	1.1;
				const	double	P_abs_Pt_data_20_plein_hiver_V1043						=	0.95;
				const	double	P_abs_35_5N_mi_saison_V1043								=	0.7;
				const	double	P_abs_35_5N_plein_hiver_V1043							=	1.05;

				double[] Temp_Amont_Chaud;
				double[] Temp_Aval_Chaud;

				double[] Temp_Amont_Chaud_V1043;
				double[] Temp_Aval_Chaud_V1043;

				// Six column and seven row temperatures, so indices up to 5 and 6 are used below
				// and supplied matrices must be 7 × 6.
				Temp_Amont_Chaud_V1043 = new double[] { 5.0, 10.0, 15.0, 20.0, 25.0, 30.0 };
				Temp_Aval_Chaud_V1043 = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0, 55.0, 65.0 };
				// Returned to the caller as shared references; the incoming arrays are not read.
				Val_Temp_Amont = Temp_Amont_Chaud_V1043;
				Val_Temp_Aval = Temp_Aval_Chaud_V1043;
				Temp_Amont_Chaud = Val_Temp_Amont;
				Temp_Aval_Chaud = Val_Temp_Aval;

				// Verification que les matrices foumnies par le moteur sont OK
				int lNbreTemp_Amont_Chaud = Temp_Amont_Chaud.Length;
				int lNbreTemp_Aval_Chaud = Temp_Aval_Chaud.Length;

				Matrice_Performances = new Double[lNbreTemp_Aval_Chaud, lNbreTemp_Amont_Chaud];
				Matrice_Puissance_Absorbee_Pleine_Charge = new Double[lNbreTemp_Aval_Chaud, lNbreTemp_Amont_Chaud];

				// The pivot sits at row 4 (45.0) and column 3 (20.0); here every pivot-column cell
				// is derived directly from this row.
				int L_Aval = 4;
				int L_Amont = 3;

				// Verification de la concordance entre le matrice 
				// fournie par le moteur et la taille des matrice de l'interface

				if (Statut_Donnee == 1)
				{
					// Dimension checks as above, which must run before the pivot reads at [4, 3].
					if (Performance.GetLength(0) != lNbreTemp_Aval_Chaud)
						throw new InputDataException($"La matrice des performances doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

					if (Performance.GetLength(1) != lNbreTemp_Amont_Chaud)
						throw new InputDataException($"La matrice des performances doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

					if (Pabs.GetLength(0) != lNbreTemp_Aval_Chaud)
						throw new InputDataException($"La matrice des puissances absorbées doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

					if (Pabs.GetLength(1) != lNbreTemp_Amont_Chaud)
						throw new InputDataException($"La matrice des puissances absorbées performances doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

					if (COR.GetLength(0) != lNbreTemp_Aval_Chaud)
						throw new InputDataException($"La matrice des indiateurs de certification doit avoir {lNbreTemp_Aval_Chaud} lignes pour cette machine. Cf. Méthode Section 10.21");

					if (COR.GetLength(1) != lNbreTemp_Amont_Chaud)
						throw new InputDataException($"La matrice des indiateurs de certification doit avoir {lNbreTemp_Amont_Chaud} colonnes pour cette machine. Cf. Méthode Section 10.21");

					// A zero pivot in either supplied matrix throws, since every derived cell
					// scales from it.
					if (Pabs[L_Aval, L_Amont] == 0)
						throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
					if (Performance[L_Aval, L_Amont] == 0)
						throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des performances est nulle");

					// Both lists come from the _Ecs extract methods and go to checkValeursDefauts
					// with the grids.
					double[] lValeurTempAval = extractTemps_Aval_Air_Extrait_Eau_Ecs(lChoix_Temps_Aval);
					double[] lValeurTempAmont = extractTemps_Amont_Air_Extrait_Eau_Ecs(lChoix_Temps_Amont);

					if (!checkValeursDefauts(Performance, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
					{

						throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
					}

					if (!checkValeursDefauts(Pabs, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
					{
						throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
					}

					if (!checkValeursDefauts(COR, Temp_Aval_Chaud, Temp_Amont_Chaud, lValeurTempAval, lValeurTempAmont))
					{
						throw new InputDataException($"Générateur: {Name}, certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
					}

					// Affectation des matrices
					for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
					{
						// Copied into the new array, so the caller's Pabs is never modified.
						for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
							Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
					}
					for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
					{
						for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
							Matrice_Performances[i, j] = Performance[i, j];
					}

					// COR pass as above: a 2 scales the cell by 0.9, a 1 keeps it, and anything
					// else throws on a nonzero performance cell.
					for (int i = 0; i < COR.GetLength(0); i++)
					{
						for (int j = 0; j < COR.GetLength(1); j++)
						{
							if (COR[i, j] == 2)
								Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
							else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0.0)
								throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
					}
				}
				else if (Statut_Donnee == 2) // valeur pivot
				{
					// Only the [4, 3] cells are set on this path; everything else comes from the
					// filling below.
					if (Val_Pabs != 0)
					{
						Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] = Val_Pabs;
					}
					else
						throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");

					// The pivot COP is min(0.80 × Val_Cop, COP_util_max) when Statut_Val_Pivot is
					// 1, else 0.80 × COP_util_max; Val_Cop 4 with COP_util_max 3 gives 3.0.
					if (Statut_Val_Pivot == 1)
					{
						if (Val_Cop == 0.0)
							throw new InputDataException($"Générateur: {Name}, La valeur 'pivot' de la matrice  des performances est nulle");

						Matrice_Performances[L_Aval, L_Amont] = Math.Min(0.80 * Val_Cop, COP_util_max);
					}
					else
						Matrice_Performances[L_Aval, L_Amont] = 0.80 * COP_util_max;
				}

				// Les valeurs pivots de la matrice Performance
				if (Matrice_Performances[0, L_Amont] == 0.0)
					Matrice_Performances[0, L_Amont] = Matrice_Performances[L_Aval, L_Amont] *
						Ratio_P_abs_Pt_data_temp_exterieure_min_mi_saison;
				// Each column-3 cell is the pivot times its own factor, so rows do not depend on
				// each other. Rows 0, 1, 2, 3, 5 and 6 use 1.8, 1.6, 1.4, 1.2, 0.8 and 0.6, which
				// with pivot 3.0 gives 5.4, 4.8, 4.2, 3.6, 2.4 and 1.8.
				if (Matrice_Performances[1, L_Amont] == 0.0)
					Matrice_Performances[1, L_Amont] = Matrice_Performances[L_Aval, L_Amont] *
						Ratio_COP_MinCOP_temp_exterieure_min_mi_saison;
				if (Matrice_Performances[2, L_Amont] == 0.0)
					Matrice_Performances[2, L_Amont] = Matrice_Performances[L_Aval, L_Amont] *
						Ratio_COP_MinCOP_temp_exterieure_min_plein_hiver;
				if (Matrice_Performances[3, L_Amont] == 0.0)
					Matrice_Performances[3, L_Amont] = Matrice_Performances[L_Aval, L_Amont] * Ratio_COP_MinCOP_temp_ete_VCV;
				if (Matrice_Performances[5, L_Amont] == 0.0)
					Matrice_Performances[5, L_Amont] = Matrice_Performances[L_Aval, L_Amont] * Ratio_COP_MinCOP_temp_ete_VCZ;
				if (Matrice_Performances[6, L_Amont] == 0.0)
					Matrice_Performances[6, L_Amont] = Matrice_Performances[L_Aval, L_Amont] *
						Ratio_P_abs_Pt_data_temp_exterieure_min_plein_hiver;

				// Les autres valeurs de la matrice Performance
				for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
				{
					// All seven rows are visited. Columns 0, 1, 2, 4 and 5 take column 3 × 0.7,
					// 0.8, 0.9, 1.1 and 1.2, so row 4 with pivot 3.0 gives 2.1, 2.4, 2.7, 3.3 and
					// 3.6.
					if (Matrice_Performances[i, 0] == 0.0)
						Matrice_Performances[i, 0] = Matrice_Performances[i, L_Amont] *
							P_abs_35_5N_mi_saison_V1043;
					if (Matrice_Performances[i, 1] == 0.0)
						Matrice_Performances[i, 1] = Matrice_Performances[i, L_Amont] *
							COP_temp_Intermediaire_5N_mi_saison_V1043;
					if (Matrice_Performances[i, 2] == 0.0)
						Matrice_Performances[i, 2] = Matrice_Performances[i, L_Amont] *
							COP_temp_Intermediaire_20_mi_saison_V1043;
					if (Matrice_Performances[i, 4] == 0.0)
						Matrice_Performances[i, 4] = Matrice_Performances[i, L_Amont] *
							COP_temp_Intermediaire_20_plein_hiver_V1043;
					if (Matrice_Performances[i, 5] == 0.0)
						Matrice_Performances[i, 5] = Matrice_Performances[i, L_Amont] *
							COP_temp_Intermediaire_5N_plein_hiver_V343_V728;
				}


				// Les valeurs pivots de la matrice Pabs
				if (Matrice_Puissance_Absorbee_Pleine_Charge[0, L_Amont] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[0, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] *
						COP_temp_Intermediaire_5N_plein_hiver_V1043;
				// Power column 3 rows 0, 1, 2, 3, 5 and 6 are the pivot × 1.4, 1.3, 1.2, 1.1, 0.9
				// and 0.8; a pivot of 2 gives 2.8, 2.6, 2.4, 2.2, 1.8 and 1.6.
				if (Matrice_Puissance_Absorbee_Pleine_Charge[1, L_Amont] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[1, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] *
						COP_temp_Intermediaire_20_plein_hiver_V343_V728;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[2, L_Amont] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[2, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] *
						COP_temp_Intermediaire_5N_plein_hiver_V343_V728;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[3, L_Amont] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[3, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] *
						COP_temp_Intermediaire_5N_mi_saison_V343_V728;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[5, L_Amont] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[5, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] *
						COP_temp_Intermediaire_20_mi_saison_V343_V728;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[6, L_Amont] == 0.0)
					Matrice_Puissance_Absorbee_Pleine_Charge[6, L_Amont] = Matrice_Puissance_Absorbee_Pleine_Charge[L_Aval, L_Amont] *
						P_abs_Pt_data_5N_plein_hiver_V343_V728;

				// Les autres valeurs de la matrice Pabs
				for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
				{
					// Columns 0, 1, 2, 4 and 5 take column 3 × 0.85, 0.9, 0.95, 1.05 and 1.1, so
					// row 4 with pivot 2 gives 1.7, 1.8, 1.9, 2.1 and 2.2.
					if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0.0)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] *
							COP_35_5N_plein_hiver_V1043;
					if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0.0)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] *
							P_abs_temp_Intermediaire_5N_plein_hiver_V1043;
					if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0.0)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] *
							P_abs_Pt_data_20_plein_hiver_V1043;
					if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0.0)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] *
							P_abs_35_5N_plein_hiver_V1043;
					if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] == 0.0)
						Matrice_Puissance_Absorbee_Pleine_Charge[i, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[i, L_Amont] *
							P_abs_Pt_data_20_mi_saison_V1043;
				}

				//CONVERTION EN WATTS
				for (int i = 0; i < lNbreTemp_Aval_Chaud; i++)
				{
					// Runs after all filling, so a pivot of 2 ends as 2000 and row 0, column 3
					// ends as 2800.
					for (int j = 0; j < lNbreTemp_Amont_Chaud; j++)
					{
						Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000.0;
					}
				}
			}
		}
    }
}
