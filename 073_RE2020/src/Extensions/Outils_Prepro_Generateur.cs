/*
 * Builds, for three heat pump configurations, a performance matrix and a full-load absorbed power
 * matrix, with rows indexed by downstream temperature (Val_Temp_Aval) and columns by upstream
 * temperature (Val_Temp_Amont); the matrices and both temperature axes are returned through ref
 * parameters. With Statut_Donnee 1 the user's Performance, Pabs and COR matrices are checked for
 * shape and a nonzero pivot, then copied, and each performance flagged 2 in COR is lowered by 10%.
 * With Statut_Donnee 2 only the pivot cell is set, from scalar inputs. A shared fill step then
 * gives a derived value to each cell that is still zero: the pivot's column is completed first,
 * then each row is spread from its value in that column, so the column must come before the rows.
 * Absorbed powers are multiplied by 1000 last; with any other Statut_Donnee nothing seeds the
 * pivot and both matrices come out all zero.
 */
using System;

namespace RE2020.Extensions
{
	public partial class Outils_Prepro_Generateur
	{	
		/// <summary>
		/// Backing field for InstancePartagee; stays null until the first read of that property,
		/// after which the same object is returned on every read.
		/// </summary>
		private static Outils_Prepro_Generateur _instance;
		/// <summary>
		/// The Obsolete attribute only makes the compiler warn at each use; the property itself
		/// still creates and returns the shared object.
		/// </summary>
		[Obsolete("ne plus utiliser ce singleton mais, il est préférable d'instancier cette classe")]
		public static Outils_Prepro_Generateur InstancePartagee
		{
			get
			{
				if (_instance==null) _instance=new Outils_Prepro_Generateur();
				return _instance;
			}
		}
		
		/// <summary>
		/// Heating case on a 5×5 grid: rows follow Val_Temp_Aval (5 to 25), columns Val_Temp_Amont
		/// (-15 to 20), and the pivot sits at [3,3], i.e. downstream 20 and upstream 7.
		/// lChoix_Temps_Aval and lChoix_Temps_Amont are used only when Statut_Donnee is 1, where
		/// they select the temperatures handed to checkValeursDefauts.
		/// </summary>
		public void Create_Matrices_Pac_air_exterieur_air_recycle_Ch(	string Name, int Statut_Donnee, int Statut_Val_Pivot,
																		double	Val_Pabs, double Val_Cop, double COP_util_max,
																		double[,] Pabs,	double[,] Performance, double[,] COR,
																		ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
																		ref double[,] Matrice_Performances,
																		ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
																		int lChoix_Temps_Aval,
																		int lChoix_Temps_Amont)
		{
			#region Déclaration des coefficients pour les calculs des valeurs intermédiaires dans les matrices
			
			// Scale the pivot performance into the other rows of column 3: row 0 ×1.3, row 1 ×1.2,
			// row 2 ×1.1, row 4 ×0.9.
			double Cop_Coef_Majorant_3000_22_Am1 = 1.1;
			double Cop_Coef_Majorant_3000_35_Am2 = 0.9;
			double Cop_Coef_Majorant_3000_45_Am3 = 1.2;
			double Cop_Coef_Majorant_3000_55_Am4 =	1.3;

			// Am0 to Am3 of this group scale absorbed power in column 3, not performance; Am4 is
			// reassigned from the pivot absorbed power before it is read, so its initial 0.5 is
			// never used.
			double Cop_Coef_Majorant_7000_10_Am0 = 1.05;
			double Cop_Coef_Majorant_7000_22_Am1 = 0.95;
			double Cop_Coef_Majorant_7000_35_Am2 = 1.1;
			double Cop_Coef_Majorant_7000_45_Am3 = 1.15;
			double Cop_Coef_Majorant_7000_55_Am4 =	0.5;

			// Derives column 2 of each performance row from that row's column 3.
			double Cop_Coef_Majorant_7000_65_Am5 = 0.8;

			// DbT_3000 gives column 4 and DbT_7000 gives column 0 (from column 1) of each
			// performance row; DbT_7000up gives column 1 of each absorbed power row.
			double Cop_Coef_Minorant_DbT_3000 = 1.25;
			double Cop_Coef_Minorant_DbT_7000 = 0.8;
			double Cop_Coef_Minorant_DbT_7000up = 0.86;

			// Scale absorbed power within a row: As0 gives column 2 and As1 column 4 from column
			// 3, As2 gives column 0 from column 1.
			double Pabs_Coef_3000_5_As0 = 0.95;
			double Pabs_Coef_3000_10_As1 = 1.13;
			double Pabs_Coef_3000_15_As2 = 0.92;

			#endregion
			#region Déclaration des températures
			
			// The caller's incoming arrays are discarded and replaced; the lengths of these axes
			// fix both the output shape and the shape required of the inputs.
			Val_Temp_Amont = new double[5] { -15.0, -7.0, 2.0, 7.0, 20.0 };
			Val_Temp_Aval = new double[5] { 5, 10, 15, 20, 25 };
			int nb_Tamont = Val_Temp_Amont.Length;
			int nb_Taval = Val_Temp_Aval.Length;
				
			// New arrays start at zero, which the fill step below treats as a missing value to
			// derive.
			Matrice_Performances = new double[nb_Taval,nb_Tamont];
			Matrice_Puissance_Absorbee_Pleine_Charge  = new double[nb_Taval,nb_Tamont];

			#endregion
			#region //// Dans l'air en SI depuis le 11/12/2019
			// Only this branch reads Performance, Pabs and COR, so with Statut_Donnee 2 those
			// arrays are never touched by this method.
			if(Statut_Donnee==1)
			{
				// Shape checks come first so the pivot reads at [3,3] and the copy loops stay in
				// range; each input must be exactly 5×5 here.
				if (Performance.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des performances doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Performance.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des performances doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des puissances absorbées doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des indiateurs de certification doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des indiateurs de certification doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				
				// The pivot seeds every derived value, and a zero there would make all derived
				// entries zero, so it is refused.
				if (Pabs[3,3]==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" );
				if (Performance[3,3]==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des performances est nulle"); 

				// Turns the two choice codes into the temperature subsets passed to
				// checkValeursDefauts; a false result for any of the three matrices aborts with
				// that matrix named in the message.
				double[]lTemp_Aval = extractTemps_Aval_Air_Exterieur_Air_Recycle(lChoix_Temps_Aval);
				double[]lTemp_Amont = extractTemps_Amont_Air_Exterieur_Air_Recycle(lChoix_Temps_Amont);
				
				#region contrôle des effets de bord
				if (!checkValeursDefauts(Performance,Val_Temp_Aval,Val_Temp_Amont,
					lTemp_Aval,lTemp_Amont))
					throw new InputDataException("Générateur: "+Name+", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Pabs,Val_Temp_Aval,Val_Temp_Amont,
					lTemp_Aval,lTemp_Amont))
					throw new InputDataException("Générateur: "+Name+", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(COR,Val_Temp_Aval,Val_Temp_Amont,
					lTemp_Aval,lTemp_Amont))
					throw new InputDataException("Générateur: "+Name+", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				
				#endregion


				//Calcul Matrice matrice_Puissance_Absorbee_Pleine_Charge et Cop_Pleine_Charge
				for (int i =0 ;i<Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0);++i)
				{
					// Plain element copy; nonzero user values survive the fill step, which only
					// touches zeros, and a user value in column 3 becomes the base for the rest of
					// its own row.
					for (int j = 0;j<Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1);++j)
						Matrice_Puissance_Absorbee_Pleine_Charge[i,j]=Pabs[i,j];
				}
			 
				//calcul de la matrice des performances issue de l'utilisateur puis application de la réduction le cas échéant.
				for (int i =0 ;i<Matrice_Performances.GetLength(0);++i)
				{
					for (int j = 0;j<Matrice_Performances.GetLength(1);++j)
						Matrice_Performances[i,j]=Performance[i,j];
				}
			  
   
				// COR flags per cell: 2 lowers the copied performance by 10% (4.0 becomes 3.6), 1
				// keeps it, and any other flag is accepted only where the performance is zero. A 2
				// on a zero cell leaves 0, which the fill step later replaces without the
				// reduction.
				for (int i =0 ;i<COR.GetLength(0);++i)
				{
					for (int j = 0;j<COR.GetLength(1);++j)
					{	
						if (COR[i,j]==2) Matrice_Performances[i,j]=Matrice_Performances[i,j]*0.9;
						else if (COR[i,j] !=1)
							if (Matrice_Performances[i,j]!= 0)
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
						}
				}
			}
			#endregion

			#region //// Dans l'eau à température variable //// Dans l'air en SI depuis le 11/12/2019
			else if (Statut_Donnee==2)
			{	
				// With Statut_Donnee 2 only the pivot cell is set from scalars; every other cell
				// stays zero for the fill step.
				if (Val_Pabs != 0) {
					Matrice_Puissance_Absorbee_Pleine_Charge[3,3] = Val_Pabs;
				}
				else throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" );
				
				// With Statut_Val_Pivot 1 the declared COP is cut to 80% and capped by
				// COP_util_max, e.g. Val_Cop 4 and cap 3 give min(3.2, 3) = 3; otherwise the pivot
				// is 80% of COP_util_max (3 gives 2.4) and Val_Cop is not read.
				if (Statut_Val_Pivot == 1)
				{	
					if(Val_Cop == 0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des performances est nulle");
					Matrice_Performances[3,3]=Math.Min(0.8*Val_Cop,COP_util_max);
				} 
				else Matrice_Performances[3,3]=0.8*COP_util_max;
			}
			#endregion

			#region //// Dans l'eau à température variable //// Dans l'air en SI depuis le 11/12/2019

			// The threshold compares the pivot absorbed power before the ×1000 step at the end: 80
			// picks 0.5 and 150 picks 0.6 as the factor for column 1 of the performance rows.
			double Pabs_Equivalent_Plein_Charge = Matrice_Puissance_Absorbee_Pleine_Charge[3,3];
			//Choix du coefficient selon la puissance absorbée pivot
			if (Pabs_Equivalent_Plein_Charge < 100) Cop_Coef_Majorant_7000_55_Am4 = 0.5;
			else Cop_Coef_Majorant_7000_55_Am4 = 0.6;

			// Column 3 is completed first, only where still zero, because the row loop below
			// derives each row from its column 3 value. A pivot of 3.0 gives row 0 3.9, row 1 3.6,
			// row 2 3.3, row 4 2.7.
			if (Matrice_Performances[0,3]==0) Matrice_Performances[0,3]=Matrice_Performances[3,3]*Cop_Coef_Majorant_3000_55_Am4; 
			if (Matrice_Performances[1,3]==0) Matrice_Performances[1,3]=Matrice_Performances[3,3]*Cop_Coef_Majorant_3000_45_Am3;
			if (Matrice_Performances[2,3]==0) Matrice_Performances[2,3]=Matrice_Performances[3,3]*Cop_Coef_Majorant_3000_22_Am1;
			if (Matrice_Performances[4,3]==0) Matrice_Performances[4,3]=Matrice_Performances[3,3]*Cop_Coef_Majorant_3000_35_Am2;
			
			// Calcul de la matrice des performances équivalentes à pleine charge
			for (int i=0;i<nb_Taval;++i)
			{
				// Within a row, column 1 must be filled before column 0, which is derived from it.
				// Row 3 with pivot 3.0 and absorbed pivot 50: column 1 = 1.5, column 2 = 2.4,
				// column 4 = 3.75, column 0 = 1.5 × 0.8 = 1.2.
				if (Matrice_Performances[i,1]==0) Matrice_Performances[i,1]=Matrice_Performances[i,3]*Cop_Coef_Majorant_7000_55_Am4;
				if (Matrice_Performances[i,2]==0) Matrice_Performances[i,2]=Matrice_Performances[i,3]*Cop_Coef_Majorant_7000_65_Am5;
				if (Matrice_Performances[i,4]==0) Matrice_Performances[i,4]=Matrice_Performances[i,3]*Cop_Coef_Minorant_DbT_3000;
				if (Matrice_Performances[i,0]==0) Matrice_Performances[i,0]=Matrice_Performances[i,1]*Cop_Coef_Minorant_DbT_7000;
			}
			
			// Calcul de la matrice des puissances absorbées à pleine charge
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[0,3]=Matrice_Puissance_Absorbee_Pleine_Charge[3,3]*Cop_Coef_Majorant_7000_45_Am3 ; 
			// With the line above, column 3 of absorbed power is filled from the pivot: row 0
			// ×1.15, row 1 ×1.1, row 2 ×1.05, row 4 ×0.95, so a pivot of 50 gives 57.5, 55, 52.5
			// and 47.5.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[1,3]=Matrice_Puissance_Absorbee_Pleine_Charge[3,3]*Cop_Coef_Majorant_7000_35_Am2;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[2,3]=Matrice_Puissance_Absorbee_Pleine_Charge[3,3]*Cop_Coef_Majorant_7000_10_Am0;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[4,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[4,3]=Matrice_Puissance_Absorbee_Pleine_Charge[3,3]*Cop_Coef_Majorant_7000_22_Am1;
			
			//Calcul de la matrice puissance absorbée équivalente à pleine charge
			for (int i=0;i<nb_Taval;++i)	
			{
				// Same order rule as for performance: column 0 comes from column 1. Row 3 with
				// pivot 50: column 1 = 43, column 2 = 47.5, column 4 = 56.5, column 0 = 43 × 0.92
				// = 39.56.
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,1]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Cop_Coef_Minorant_DbT_7000up ;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,2]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,2]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Pabs_Coef_3000_5_As0;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,4]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,4]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Pabs_Coef_3000_10_As1;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,0]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,0]=Matrice_Puissance_Absorbee_Pleine_Charge[i,1]*Pabs_Coef_3000_15_As2;
			}

			// Scaling runs after every derivation and after the coefficient choice, so all ratios
			// and the threshold of 100 apply to input units; 50 becomes 50000. Performance is not
			// scaled.
			for (int i=0;i<nb_Taval;++i)	
			{
				for (int j=0;j<nb_Tamont;++j)
					Matrice_Puissance_Absorbee_Pleine_Charge[i,j]*=1000;
			}
			#endregion
		}

		/// <summary>
		/// Cooling counterpart on a 4×5 grid: rows follow Val_Temp_Aval (22 to 37), columns
		/// Val_Temp_Amont (5 to 45), pivot at [1,3], i.e. downstream 27 and upstream 35.
		/// Validation, COR handling and Statut_Donnee 2 match the heating method; in the fill,
		/// column 0 comes from column 3 rather than column 1, and no coefficient depends on the
		/// pivot absorbed power.
		/// </summary>
		public void Create_Matrices_Pac_air_exterieur_air_recycle_Fr(	string Name, int Statut_Donnee, int Statut_Val_Pivot,
																		double	Val_Pabs, double Val_Cop, double COP_util_max,
																		double[,] Pabs,	double[,] Performance, double[,] COR,
																		ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
																		ref double[,] Matrice_Performances,
																		ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge,
																		int lChoix_Temps_Aval,
																		int lChoix_Temps_Amont)
		{
			#region Déclaration des coefficients pour les calculs des valeurs intermédiaires dans les matrices
			
			//Coefficients pour le Cop majoré 
			double Cop_Coef_Majorant_22_5 = 1.4;
			// With Cop_Coef_Majorant_22_5 (1.4, column 1), this factor gives column 0 of each
			// performance row, both from column 3.
			double Cop_Coef_Majorant_27_15 = 1.6;

			//Coefficients pour le Cop Minoré par rapport aux températures extérieures 
			double Cop_Coef_Minorant_2_7_To5 = 0.9;
			// Minorant_2_7_To5 (line above), DbT and 12_7 fill rows 0, 2 and 3 of performance
			// column 3 from the pivot; 17_7 and 45 give columns 2 and 4 of each row.
			double Cop_Coef_Minorant_DbT = 1.075;
			double Cop_Coef_Minorant_12_7= 1.15;
			double Cop_Coef_Minorant_17_7 = 1.2;
			double Cop_Coef_Minorant_45 = 0.8;

			//Coefficients pour puissances absorbées 
			double Pabs_Coef_12_7_32_7 = 0.95;
			// Pabs_Coef_12_7_32_7 (above), 27_15_32_37 and 27_15_27_15 fill rows 0, 2 and 3 of
			// absorbed power column 3; 17_7_27_15, this one, 17_7_32_37 and 17_7_12_7 give columns
			// 1, 2, 4 and 0 of each row.
			double Pabs_Coef_12_7_27_15 = 1.1;
			double Pabs_Coef_17_7_32_37 = 0.9;
			double Pabs_Coef_17_7_27_15 = 1.2;
			double Pabs_Coef_17_7_12_7 = 1.3;
			double Pabs_Coef_27_15_32_37 = 1.05;
			double Pabs_Coef_27_15_27_15 = 1.1;
			#endregion

			#region Déclaration des températures
			
			Val_Temp_Amont = new double[5] { 5.0, 15.0, 25.0, 35.0, 45.0 };
			// Four downstream values against five upstream, so with Statut_Donnee 1 every input
			// matrix must be 4×5.
			Val_Temp_Aval = new double[4]{ 22.0,27.0, 32.0, 37.0};
			int nb_Tamont = Val_Temp_Amont.Length;
			int nb_Taval = Val_Temp_Aval.Length;
				
			Matrice_Performances = new double[nb_Taval,nb_Tamont];
			Matrice_Puissance_Absorbee_Pleine_Charge  = new double[nb_Taval,nb_Tamont];
			#endregion

			#region //// Dans l'air en SI depuis le 18 octobre 2019
			// Same path as the heating method, with the pivot read at [1,3] and the choice codes
			// resolved by the _Fr variants of the extract helpers.
			if(Statut_Donnee==1)
			{
				if (Performance.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des performances doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Performance.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des performances doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des puissances absorbées doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des indiateurs de certification doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des indiateurs de certification doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				
				if (Pabs[1,3]==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" );
				if (Performance[1,3]==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des performances est nulle"); 

				double[]lTemp_Aval = extractTemps_Aval_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Aval);
				double[]lTemp_Amont = extractTemps_Amont_Air_Exterieur_Air_Recycle_Fr(lChoix_Temps_Amont);
				
				#region contrôle des effets de bord
				if (!checkValeursDefauts(Performance,Val_Temp_Aval,Val_Temp_Amont,
					lTemp_Aval,lTemp_Amont))
					throw new InputDataException("Générateur: "+Name+", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(Pabs,Val_Temp_Aval,Val_Temp_Amont,
					lTemp_Aval,lTemp_Amont))
					throw new InputDataException("Générateur: "+Name+", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
				if (!checkValeursDefauts(COR,Val_Temp_Aval,Val_Temp_Amont,
					lTemp_Aval,lTemp_Amont))
					throw new InputDataException("Générateur: "+Name+", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
				
				#endregion


				//Calcul Matrice matrice_Puissance_Absorbee_Pleine_Charge et Cop_Pleine_Charge
				for (int i =0 ;i<Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0);++i)
				{
					for (int j = 0;j<Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1);++j)
						Matrice_Puissance_Absorbee_Pleine_Charge[i,j]=Pabs[i,j];
				}
			 
				//calcul de la matrice des performances issue de l'utilisateur puis application de la réduction le cas échéant.
				for (int i =0 ;i<Matrice_Performances.GetLength(0);++i)
				{
					for (int j = 0;j<Matrice_Performances.GetLength(1);++j)
						Matrice_Performances[i,j]=Performance[i,j];
				}
			  
   
				for (int i =0 ;i<COR.GetLength(0);++i)
				{
					for (int j = 0;j<COR.GetLength(1);++j)
					{	
						// Same COR rule: 2 applies ×0.9, 1 keeps, other flags only on zero
						// performance cells.
						if (COR[i,j]==2) Matrice_Performances[i,j]=Matrice_Performances[i,j]*0.9;
						else if (COR[i,j] !=1)
							if (Matrice_Performances[i,j]!= 0)
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}
			}
			#endregion

			#region //// Dans l'eau à température variable //// Dans l'air en SI depuis le 18 octobre 2019
			else if (Statut_Donnee==2)
			{	
				if (Val_Pabs != 0) {
					Matrice_Puissance_Absorbee_Pleine_Charge[1,3] = Val_Pabs;
				}
				else throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" );
				
				if (Statut_Val_Pivot == 1)
				{	
					if(Val_Cop == 0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des performances est nulle");
					// Pivot from scalars as in heating, e.g. Val_Cop 5 with cap 4.5 gives min(4.0,
					// 4.5) = 4.0.
					Matrice_Performances[1,3]=Math.Min(0.8*Val_Cop,COP_util_max);
				} 
				else Matrice_Performances[1,3]=0.8*COP_util_max;
			}
			#endregion

			#region //// Dans l'eau à température variable //// Dans l'air en SI depuis le 18 octobre 2019

			//Calcul de la matrice des performances 
			if (Matrice_Performances[0,3]==0) Matrice_Performances[0,3]=Matrice_Performances[1,3]*Cop_Coef_Minorant_2_7_To5; 
			// With the line above, rows 0, 2 and 3 of performance column 3 are set before the row
			// loop reads that column; pivot 4.0 gives 3.6, 4.3 and 4.6.
			if (Matrice_Performances[2,3]==0) Matrice_Performances[2,3]=Matrice_Performances[1,3]*Cop_Coef_Minorant_DbT;
			if (Matrice_Performances[3,3]==0) Matrice_Performances[3,3]=Matrice_Performances[1,3]*Cop_Coef_Minorant_12_7;
			for (int i=0;i<nb_Taval;++i)
			{
				// Every column here derives from column 3, so the order inside the row does not
				// matter. Row 1 with pivot 4.0: column 1 = 5.6, column 2 = 4.8, column 4 = 3.2,
				// column 0 = 6.4.
				if (Matrice_Performances[i,1]==0) Matrice_Performances[i,1]=Matrice_Performances[i,3]*Cop_Coef_Majorant_22_5;
				if (Matrice_Performances[i,2]==0) Matrice_Performances[i,2]=Matrice_Performances[i,3]*Cop_Coef_Minorant_17_7;
				if (Matrice_Performances[i,4]==0) Matrice_Performances[i,4]=Matrice_Performances[i,3]*Cop_Coef_Minorant_45;
				if (Matrice_Performances[i,0]==0) Matrice_Performances[i,0]=Matrice_Performances[i,3]*Cop_Coef_Majorant_27_15;
			}
			
			//Calcul de la matrice des puissances ansorbées à pleine charge
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[0,3]=Matrice_Puissance_Absorbee_Pleine_Charge[1,3]*Pabs_Coef_12_7_32_7 ; 
			// With the line above, rows 0, 2 and 3 of absorbed power column 3: pivot 20 gives 19,
			// 21 and 22.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[2,3]=Matrice_Puissance_Absorbee_Pleine_Charge[1,3]*Pabs_Coef_27_15_32_37;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[3,3]=Matrice_Puissance_Absorbee_Pleine_Charge[1,3]*Pabs_Coef_27_15_27_15;
			
			//Calcul de la matrice puissance absorbée équivalente à pleine charge
			for (int i=0;i<nb_Taval;++i)	
			{
				// Row 1 with pivot 20: column 1 = 24, column 2 = 22, column 4 = 18, column 0 = 26;
				// all four come from column 3.
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,1]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Pabs_Coef_17_7_27_15 ;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,2]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,2]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Pabs_Coef_12_7_27_15;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,4]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,4]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Pabs_Coef_17_7_32_37;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,0]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,0]=Matrice_Puissance_Absorbee_Pleine_Charge[i,3]*Pabs_Coef_17_7_12_7;
			}

			// Final ×1000 on absorbed power only, after all ratios have been applied.
			for (int i=0;i<nb_Taval;++i)	
			{
				for (int j=0;j<nb_Tamont;++j)
					Matrice_Puissance_Absorbee_Pleine_Charge[i,j] *= 1000;
			}
			#endregion
		}

		/// <summary>
		/// Water-to-water variant on a 7×5 grid: rows follow Val_Temp_Aval (5 to 65), columns
		/// Val_Temp_Amont (-6.5 to 13.5), pivot at [4,1], i.e. downstream 45 and upstream -1.5. It
		/// takes no temperature choice codes and skips checkValeursDefauts; shape, pivot and COR
		/// checks match the air methods. The pivot lies in column 1, so that column is filled first
		/// and each row spreads out from it.
		/// </summary>
		public void Create_Matrices_Pac_eau_glycolee_eau_Ecs(	string Name, int Statut_Donnee, int Statut_Val_Pivot,
															double	Val_Pabs, double Val_Cop, double COP_util_max,
															double[,] Pabs,	double[,] Performance, double[,] COR,
															ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval,
															ref double[,] Matrice_Performances,
															ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge)
		{
			#region Déclaration des coefficients pour les calculs des valeurs intermédiaires dans les matrices
			
			//Coefficients pour le Cop majoré 
			double Cop_Coef_Majorant_m1_5 = 1.1;
			// Majorant m1_5 (above), 8_5 and m6_5 give columns 2, 3 and 4 of each performance row
			// from column 1.
			double Cop_Coef_Majorant_8_5 = 1.2;
			double Cop_Coef_Majorant_m6_5 = 1.3;

			//Coefficients pour le Cop Minoré par rapport aux températures extérieures 
			double Cop_Coef_Minorant_m11_5 = 1.8;
			// Minorant m11_5 (above), m6_5, Dbt, 8_5, 38_5 and 43_5 fill rows 0, 1, 2, 3, 5 and 6
			// of column 1 from the pivot; 33_5 gives column 0 of each row.
			double Cop_Coef_Minorant_m6_5 = 1.6;
			double Cop_Coef_Minorant_Dbt = 1.4;
			double Cop_Coef_Minorant_8_5 = 1.2;
			double Cop_Coef_Minorant_33_5 = 0.9;
			double Cop_Coef_Minorant_38_5 = 0.8;
			double Cop_Coef_Minorant_43_5 = 0.6; 

			//Coefficients pour puissances absorbées 
			double Pabs_Coef_45_33_5_fr11_5_chd13_5 = 1.1;
			// Column 1 rows 0, 1, 2, 3, 5, 6 use 45_13_5, 55_28_5, 54_33_5, 45_33_5,
			// 55_38_5_fr11_5 and 55_43_5; within a row, 55_38_5_fr6_5, 46_33_5, 46_28_5 and
			// 45_28_5 give columns 0, 2, 3 and 4.
			double Pabs_Coef_45_28_5_fr11_5_chd13_5 = 1.15;
			double Pabs_Coef_45_13_5_fr11_5_chd13_5 = 1.4;
			double Pabs_Coef_54_33_5_fr11_5_chd13_5 = 1.2;
			double Pabs_Coef_55_28_5_fr11_5_chd13_5 = 1.3;
			double Pabs_Coef_55_38_5_fr11_5_chd13_5 = 0.9;
			double Pabs_Coef_55_38_5_fr6_5_chd8_5 = 0.95;
			double Pabs_Coef_46_33_5_fr6_5_chd8_5 = 0.9;
			double Pabs_Coef_46_28_5_fr6_5_chd8_5 = 1.1;
			double Pabs_Coef_55_43_5_fr6_5_chd8_5 = 0.8;
			#endregion
			
			#region Déclaration des températures
			
			Val_Temp_Amont = new double[5] { -6.5, -1.5, 3.5, 8.5, 13.5 };
			// Seven downstream values against five upstream, so with Statut_Donnee 1 the inputs
			// must be 7×5.
			Val_Temp_Aval = new double[7]{ 5.0, 15.0, 25.0, 35.0, 45.0,55.0,65.0};
			int nb_Tamont = Val_Temp_Amont.Length;
			int nb_Taval = Val_Temp_Aval.Length;
				
			Matrice_Performances = new double[nb_Taval,nb_Tamont];
			Matrice_Puissance_Absorbee_Pleine_Charge  = new double[nb_Taval,nb_Tamont];
			#endregion

			#region //// Dans l'eau en SI depuis le 18 octobre 2019
			// Without the checkValeursDefauts step, nonzero cells anywhere in the user matrices
			// are accepted and copied.
			if(Statut_Donnee==1)
			{
				if (Performance.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des performances doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Performance.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des performances doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des puissances absorbées doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (Pabs.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(0)!=nb_Taval) throw new InputDataException("La matrice des indiateurs de certification doit avoir "+nb_Taval.ToString()+ " lignes pour cette machine. Cf. Méthode Section 10.21");
				if (COR.GetLength(1)!=nb_Tamont) throw new InputDataException("La matrice des indiateurs de certification doit avoir "+nb_Tamont.ToString()+ " colonnes pour cette machine. Cf. Méthode Section 10.21");
				
				// The pivot is read at [4,1] only after the shape checks guarantee a 7×5 matrix.
				if (Pabs[4,1]==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" );
				if (Performance[4,1]==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des performances est nulle"); 
	
				for (int i =0 ;i<Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0);++i)
				{
					for (int j = 0;j<Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1);++j)
						Matrice_Puissance_Absorbee_Pleine_Charge[i,j]=Pabs[i,j];
				}
			 
				//calcul de la matrice des performances issue de l'utilisateur puis application de la réduction le cas échéant.
				for (int i =0 ;i<Matrice_Performances.GetLength(0);++i)
				{
					for (int j = 0;j<Matrice_Performances.GetLength(1);++j)
						Matrice_Performances[i,j]=Performance[i,j];
				}
			  
				// Same COR rule as the air methods: 2 applies ×0.9, 1 keeps, other flags only
				// where the copied performance is zero.
				for (int i =0 ;i<COR.GetLength(0);++i)
				{
					for (int j = 0;j<COR.GetLength(1);++j)
					{	
						if (COR[i,j]==2) Matrice_Performances[i,j]=Matrice_Performances[i,j]*0.9;
						else if (COR[i,j] !=1)
							if (Matrice_Performances[i,j]!= 0)
							throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
					}
				}
			}
			#endregion

			#region //// Dans l'eau à température variable //// Dans l'eau en SI depuis le 18 octobre 2019
			else if(Statut_Donnee==2)
			{
				if (Val_Pabs != 0) {
					Matrice_Puissance_Absorbee_Pleine_Charge[4,1]=Val_Pabs;
				}
				else throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle" );
				
				if (Statut_Val_Pivot ==1)
				{	
					if(Val_Cop==0) throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des performances est nulle");
					// Pivot from scalars, e.g. Val_Cop 3 with cap 4 gives min(2.4, 4) = 2.4; a
					// Statut_Val_Pivot other than 1 gives 0.8 × COP_util_max.
					Matrice_Performances[4,1]=Math.Min(0.8*Val_Cop,COP_util_max);
				} 
				else Matrice_Performances[4,1]=0.8*COP_util_max;
			
			}
			#endregion

		
			#region //// Dans l'eau à température variable //// Dans l'eau en SI depuis le 18 octobre 2019
			//Calcul de la matrice des performances à partir d'une donnée (Matrice_Performances[4,1])
			if (Matrice_Performances[0,1]==0) Matrice_Performances[0,1]=Matrice_Performances[4,1]*Cop_Coef_Minorant_m11_5; 
			// With the line above, column 1 rows 0 to 3, 5 and 6 come from the pivot before the
			// row loop reads column 1; pivot 2.5 gives 4.5, 4.0, 3.5, 3.0, 2.0 and 1.5.
			if (Matrice_Performances[1,1]==0) Matrice_Performances[1,1]=Matrice_Performances[4,1]*Cop_Coef_Minorant_m6_5;
			if (Matrice_Performances[2,1]==0) Matrice_Performances[2,1]=Matrice_Performances[4,1]*Cop_Coef_Minorant_Dbt;
			if (Matrice_Performances[3,1]==0) Matrice_Performances[3,1]=Matrice_Performances[4,1]*Cop_Coef_Minorant_8_5;
			if (Matrice_Performances[5,1]==0) Matrice_Performances[5,1]=Matrice_Performances[4,1]*Cop_Coef_Minorant_38_5;
			if (Matrice_Performances[6,1]==0) Matrice_Performances[6,1]=Matrice_Performances[4,1]*Cop_Coef_Minorant_43_5;
			for (int i=0;i<nb_Taval;++i)
			{
				// All columns derive from column 1, so order within a row does not matter. Row 4
				// with pivot 2.5: column 0 = 2.25, column 2 = 2.75, column 3 = 3.0, column 4 =
				// 3.25.
				if (Matrice_Performances[i,0]==0) Matrice_Performances[i,0]=Matrice_Performances[i,1]*Cop_Coef_Minorant_33_5;
				if (Matrice_Performances[i,2]==0) Matrice_Performances[i,2]=Matrice_Performances[i,1]*Cop_Coef_Majorant_m1_5;
				if (Matrice_Performances[i,3]==0) Matrice_Performances[i,3]=Matrice_Performances[i,1]*Cop_Coef_Majorant_8_5;
				if (Matrice_Performances[i,4]==0) Matrice_Performances[i,4]=Matrice_Performances[i,1]*Cop_Coef_Majorant_m6_5;
			}
			
			// Calcul de la matrice des puissances absorbées 
			if (Matrice_Puissance_Absorbee_Pleine_Charge[0,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[0,1]=Matrice_Puissance_Absorbee_Pleine_Charge[4,1]*Pabs_Coef_45_13_5_fr11_5_chd13_5 ; 
			// With the line above, absorbed power column 1 from the pivot: row 0 ×1.4, row 1 ×1.3,
			// row 2 ×1.2, row 3 ×1.1, row 5 ×0.9, row 6 ×0.8; pivot 10 gives 14, 13, 12, 11, 9 and
			// 8.
			if (Matrice_Puissance_Absorbee_Pleine_Charge[1,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[1,1]=Matrice_Puissance_Absorbee_Pleine_Charge[4,1]*Pabs_Coef_55_28_5_fr11_5_chd13_5 ;
			if (Matrice_Puissance_Absorbee_Pleine_Charge[2,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[2,1]=Matrice_Puissance_Absorbee_Pleine_Charge[4,1]*Pabs_Coef_54_33_5_fr11_5_chd13_5; 
			if (Matrice_Puissance_Absorbee_Pleine_Charge[3,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[3,1]=Matrice_Puissance_Absorbee_Pleine_Charge[4,1]*Pabs_Coef_45_33_5_fr11_5_chd13_5; 
			if (Matrice_Puissance_Absorbee_Pleine_Charge[5,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[5,1]=Matrice_Puissance_Absorbee_Pleine_Charge[4,1]*Pabs_Coef_55_38_5_fr11_5_chd13_5; 
			if (Matrice_Puissance_Absorbee_Pleine_Charge[6,1]==0) Matrice_Puissance_Absorbee_Pleine_Charge[6,1]=Matrice_Puissance_Absorbee_Pleine_Charge[4,1]*Pabs_Coef_55_43_5_fr6_5_chd8_5;

			//Calcul de la matrice puissance absorbée équivalente à pleine charge
			for (int i=0;i<nb_Taval;++i)	
			{
				// Row 4 with pivot 10: column 0 = 9.5, column 2 = 9, column 3 = 11, column 4 =
				// 11.5.
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,0]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,0]=Matrice_Puissance_Absorbee_Pleine_Charge[i,1]*Pabs_Coef_55_38_5_fr6_5_chd8_5;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,2]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,2]=Matrice_Puissance_Absorbee_Pleine_Charge[i,1]*Pabs_Coef_46_33_5_fr6_5_chd8_5;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,3]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,3]=Matrice_Puissance_Absorbee_Pleine_Charge[i,1]*Pabs_Coef_46_28_5_fr6_5_chd8_5;
				if (Matrice_Puissance_Absorbee_Pleine_Charge[i,4]==0) Matrice_Puissance_Absorbee_Pleine_Charge[i,4]=Matrice_Puissance_Absorbee_Pleine_Charge[i,1]*Pabs_Coef_45_28_5_fr11_5_chd13_5;
			}

			// ×1000 applied once, at the very end, to absorbed power only.
			for (int i=0;i<nb_Taval;++i)	
			{
				for (int j=0;j<nb_Tamont;++j)
					Matrice_Puissance_Absorbee_Pleine_Charge[i,j]*=1000;
			}
		
			#endregion
		}
	}
}
