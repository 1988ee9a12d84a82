/*
 * Models a heat-pump generator that serves the hot-water (ECS) service, and is exported through
 * MEF as a generator extension. Initialise must run first. It turns the status enums into the
 * auxiliary and part-load parameters, then reads or builds the raw input matrices and checks them.
 * It then expands them into full 5×5 COP and absorbed-power tables, with downstream water
 * temperature on the rows and upstream air temperature on the columns. On each new-hour event,
 * Init_OnNewHour checks that an outdoor-air source is connected. Run_Ecs then interpolates both
 * tables at the current temperatures, covers as much of the need as it can, adds part-load and
 * auxiliary consumption, and publishes the results through the generator properties.
 */
using System;
using System.Linq;
using System.ComponentModel.Composition;
using RT2012.Extensions;
namespace T5_LORMEVEX_PAC_CO2
{
	/// <summary>
	/// The DataType metadata names the data class; the Data setter casts every assigned value to
	/// that class.
	/// </summary>
	[System.ComponentModel.Composition.Export(typeof(RT2012.Extensions.IMoteur_Generateur_Extension))]
	[System.ComponentModel.Composition.ExportMetadata("DataType", "T5_LORMEVEX_PAC_CO2.PAC_CO2_Data")]
	public class PAC_CO2_Moteur : RT2012.Extensions.IMoteur_Service_ECS, RT2012.Extensions.IMoteur_Generateur_Thermodynamique, RT2012.Extensions.IMoteur_Generateur, RT2012.Extensions.IMoteur_Generateur_Extension, RT2012.Extensions.IMoteur_Extension
	{
		#region Attributs
		/// <summary>
		/// Interpolated COP, interpolated absorbed power and the per-unit need from the latest
		/// Run_Ecs call; each call overwrites them.
		/// </summary>
		public double COP_pc;
		public double Pabs_pc;
		public double Qreq_act;
		private PAC_CO2_Data _Data;
		/// <summary>
		/// Upper bound on a declared COP after its 0.8 derating in the default-data path. When no
		/// COP is declared, the pivot becomes 2.2 × 0.8 = 1.76.
		/// </summary>
		protected const double Val_util_max = 2.2;
		/// <summary>
		/// Raw matrices, either entered or built around the pivot, before expansion; the public
		/// TableauPabs and TableauPerformance hold the expanded tables. In the measured-data path
		/// each is read from text only while still null, so a repeated Initialise keeps the first
		/// read.
		/// </summary>
		protected double[,] _TableauPabs;
		protected double[,] _TableauPerformance;
		/// <summary>
		/// Per-cell indicator: 1 keeps a performance value and 2 derates it by 0.9; it is all zeros
		/// in the default-data path.
		/// </summary>
		protected double[,] _TableauCOR;
		/// <summary>
		/// Factors relative to the pivot cell (7 °C upstream, 15 °C downstream). am_7_X scales a
		/// value from the 7 °C column to the X °C column, and av_15_Y scales it from the 15 °C row
		/// to the Y °C row ('moins7' is −7). av_15_10 (1.10) also raises a justified auxiliary
		/// rate, and av_15_20 (0.90) derates COR=2 cells and a justified CCP.
		/// </summary>
		protected const double Cnn_COP_am_7_moins7 = 0.500; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_am_7_2 = 0.800; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_am_7_20 = 1.250; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_am_7_35 = 1.500; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_av_15_2 = 1.260; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_av_15_10 = 1.100; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_av_15_20 = 0.900; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_COP_av_15_26 = 0.780; //On a utilisé la notion de double au lieu de real en pascal
		/// <summary>
		/// Same scheme for absorbed power; the default-path table in Construire_Matrices_COP_Pabs
		/// writes some of these as literals (1.13, 0.95) of equal value.
		/// </summary>
		protected const double Cnn_Pabs_am_7_moins7 = 0.860; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_am_7_2 = 0.950; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_am_7_20 = 1.130; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_am_7_35 = 1.280; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_av_15_2 = 1.130; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_av_15_10 = 1.050; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_av_15_20 = 0.950; //On a utilisé la notion de double au lieu de real en pascal
		protected const double Cnn_Pabs_av_15_26 = 0.890; //On a utilisé la notion de double au lieu de real en pascal
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
		public ISortieMoteur<int> Heure_Legal { get; set; }
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
		public ISortieMoteur<RT_Mois> IMOIS { get; set; }
		/// <summary>
		/// Water temperature used in Run_Ecs as the downstream (row) axis of both tables.
		/// </summary>
		[RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
		public ISortieMoteur<double> Teau { get; set; }
		#endregion

		#region Methodes IMoteur_Service_ECS
		public int IdEcs_Seul { get; set; }
		public double Pn_Gen_Ecs { get; internal set; }
		public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
		public double R_fonctecs { get; internal set; }
		/// <summary>
		/// Requires Initialise to have run and Theta_amont to be set for the step. Returns the heat
		/// delivered, which is also stored in Q_fou and Pmax.
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			double W_gen_aux, QfouEcs = 0;
			double Pabs;
			double PLR;
			double Que;
			double Pabs_rat;
			double W_gen_maxi;

			// The upstream air temperature selects the column position and the water temperature
			// the row position in both tables.
			double Theta_amont_act = Theta_amont;
			double Teau70 = Teau.Valeur;
			// The need is handled per unit of Rdim, and every energy result is multiplied back by
			// Rdim further down.
			Qreq_act = aQreq / _Data.Rdim;
			COP_pc = interpolerDepuisMatriceAvalAmont(TableauPerformance, Theta_amont_act, Teau70); //performance
			Pabs_pc = interpolerDepuisMatriceAvalAmont(TableauPabs, Theta_amont_act, Teau70); //Puissance absorbée
			// Absorbed power times COP gives the heat the pump can supply at these temperatures,
			// e.g. 2000 × 2.2 = 4400.
			Pabs = Pabs_pc * COP_pc;
			Que = Math.Min(Qreq_act, Pabs);        //Energie calorifique utile fournie par la PAC ECS
			double Q_usage = Qreq_act - Que;       //Besoin non couvert par la PAC
			double Pabs_mini = mLRContmin * Pabs;  //Puissance à charge minimale de fonctionnement continu
			PLR = Que / Pabs;                      //Taux de charge
			double Tc_mini = Que / Pabs_mini;      //Taux de charge rapporté à la charge minimale
			// Pivot absorbed power (15 °C water, 7 °C air), taken as the rated reference for
			// auxiliaries rather than interpolated.
			Pabs_rat = TableauPabs[2, 2];
			double Cux = mTaux * Pabs_rat;         //Consommation des auxiliaires
			// Interpolated absorbed power without the auxiliary share. It divides Pabs on the
			// COP_maxi line, so it must not be zero.
			double c = Pabs_pc - Cux;
			// With mLRContmin = 1 and mCCP_LRContmin = 1 (default status or on/off compressor),
			// this reduces to c / c = 1, so no part-load correction applies.
			double CCP_mini = mLRContmin * c * mCCP_LRContmin / (mLRContmin * Pabs_pc - mCCP_LRContmin * Cux);
			double COP_maxi = Pabs / c;
			double Ren_utile_pond = COP_maxi * CCP_mini;
			// The modulation formula needs declared part-load data, a continuous compressor and
			// delivered heat at or above the minimum continuous load. Every other case, including
			// a continuous machine running below its minimum, uses the cycling formula.
			if (_Data.Statut_Fonct_Part == PAC_CO2_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree
			    && _Data.Fonctionnement_Compresseur == PAC_CO2_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur
			    && Que >= Pabs_mini)
			{
				// The efficiency factor goes linearly from 1 at PLR = 1 to CCP_mini at PLR =
				// mLRContmin. For example, mLRContmin 0.4, CCP_mini 1.2 and PLR 0.7 give 1 + 0.2 ×
				// 0.3 / 0.6 = 1.1 times COP_maxi.
				double Ren_utile_pond2 = COP_maxi * (1.0 + (CCP_mini - 1.0) * ((1.0 - PLR) / (1.0 - mLRContmin)));
				W_gen_maxi = Que / Ren_utile_pond2;
				QfouEcs = 0;
			}
			else
			{
				// Consumption at minimum continuous load. The factor on the next line simplifies
				// to PLR / mLRContmin, which is Tc_mini.
				double W_gen_mini = Pabs_mini / Ren_utile_pond;
				W_gen_maxi = W_gen_mini * (1.0 - (mLRContmin - PLR) / mLRContmin);
				double Lt = 0.500;
				double Qnec = 26.000;
				// Worked case with defaults (mLRContmin 1, CCP 1, mTaux 0.02): Pabs_pc 2000,
				// COP_pc 2.2 and need 2200 give Pabs 4400, PLR 0.5, Cux 40, c 1960, W_gen_mini
				// 1960 and W_gen_maxi 980. Then QfouEcs = 1960 × 0.5 × 0.5 × 0.5 / 26 ≈ 9.4; the
				// term is zero at Tc_mini 0 and 1.
				QfouEcs = W_gen_mini * (Lt * Tc_mini * (1.000 - Tc_mini) / Qnec);
			}

			// Total electrical draw: compressor, auxiliaries and the cycling term. In the example,
			// 980 + 40 + 9.4 ≈ 1029.4 per unit before Rdim.
			W_gen_aux = W_gen_maxi + Cux + QfouEcs;
			double Q_gen_maxi = W_gen_aux * _Data.Rdim;
			double Q_gen_sortie = Que * _Data.Rdim;
			double Q_gen_non_fourni = Q_usage * _Data.Rdim;
			// Math.Min with 0 keeps this at or below zero; in the example, 1029.4 − 2200 gives
			// −1170.6 × Rdim.
			double Phi_Rejet_gen = Math.Min(0, W_gen_aux - Que) * _Data.Rdim;
			// Only electricity is recorded, matching Id_En_Gen.
			Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_gen_maxi;
			R_fonctecs = PLR;
			Phi_vc = 0;
			Q_cons = Q_gen_maxi;
			Q_fou = Q_gen_sortie;
			Qprelec = 0;
			Qrest = Q_gen_non_fourni;
			Taux_Charge = PLR;
			Waux_Pro = 0;
			Phi_Rejet = Phi_Rejet_gen;
			// Nominal output is pivot absorbed power times pivot COP, whatever the current
			// temperatures.
			Pn_Gen_Ecs = TableauPabs[2, 2] * TableauPerformance[2, 2];
			Pmax = Q_gen_sortie;

			return Q_gen_sortie;
		}
		#endregion


		#region Interpolation
		/// <summary>
		/// Bilinear interpolation, with rows following downstream and columns upstream
		/// temperatures. For example, air at 4.5 °C lies halfway between 2 and 7 (columns 1–2, C
		/// 0.5), and water at 15 °C sits on the top of the 10–15 bracket (rows 1–2, C 1). The
		/// result is then 0.5 × M[2,1] + 0.5 × M[2,2]. Outside the grid, the edge value is used.
		/// </summary>
		private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
		{
			PointInterpolationTheta P_interp_Amont = new PointInterpolationTheta(TableauValTempAmont, ipTheta_Amont);
			PointInterpolationTheta P_interp_aval = new PointInterpolationTheta(TableauValTempAval, ipTheta_Aval);

			return (1 - P_interp_Amont.C) * (1 - P_interp_aval.C) * ipMatriceAvalAmont[P_interp_aval.I1, P_interp_Amont.I1] +
				P_interp_Amont.C * (1 - P_interp_aval.C) * ipMatriceAvalAmont[P_interp_aval.I1, P_interp_Amont.I2] +
				P_interp_aval.C * (1 - P_interp_Amont.C) * ipMatriceAvalAmont[P_interp_aval.I2, P_interp_Amont.I1] +
				P_interp_Amont.C * P_interp_aval.C * ipMatriceAvalAmont[P_interp_aval.I2, P_interp_Amont.I2];
		}
		#endregion

		#region Implémentation IMoteur_Generateur
		public NORBEMEX_Data_Generateur Data 
		{
			get { return _Data; }
			// The cast throws InvalidCastException for a non-null value of any type other than
			// PAC_CO2_Data.
			set { _Data = (PAC_CO2_Data)value; }
		}
		public RT_Types_Energies Id_En_Gen 
		{
			get { return RT_Types_Energies.Electricite; }
		}
		#endregion

		#region Implémentation IMoteur_Generateur_Extension
		public double Phi_vc { get; internal set; }
		public double Pmax { get; internal set; }
		public double Q_cons { get; internal set; }
		public double Q_fou { get; internal set; }
		public double Theta_amb { get; set; }
		public double Waux_Pro { get; internal set; }
		public double Phi_Rejet { get; internal set; }
		public IMoteur_Source_Amont Source_Amont { get; set; }
		public double Theta_amont { get; set; }
		public double Waux_Am { get; set; }
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen 
		{
			get { return RT_Types_Fonctionnements_Generateur.PAC; }
		}
		public double Qprelec { get; internal set; }
		public double Qrest { get; internal set; }
		public double Taux_Charge { get; internal set; }
		#endregion

		/// <summary>
		/// The consumption record must exist before Run_Ecs writes its electricity entry.
		/// </summary>
		public PAC_CO2_Moteur()
		{
			Q_Cef_Ecs = new RT_Consommations_Energies();
		}
		~PAC_CO2_Moteur()
		{
			Q_Cef_Ecs = null;
		}

		/// <summary>
		/// Throws unless an upstream source is configured and is outdoor air. Source_Amont must be
		/// assigned whenever Id_Source_Amont is non-zero.
		/// </summary>
		public void Init_OnNewHour(object sender, EventArgs e)
		{
			if (_Data.Id_Source_Amont == 0)
				throw new Exception(string.Format("Une source amont de type Air Extérieur doit être connectée à {0}", _Data.Name));
			if(Source_Amont.Idamont_Air_Type!=RT_Types_Source_Amont_Air.Air_Exterieur)
			throw new Exception(string.Format("Type de source amont non valide dans {0}, voulu={1}", _Data.Name,RT_Types_Source_Amont_Air.Air_Exterieur));
		}

		#region Proprietes
		/// <summary>
		/// Both axes are ascending, which PointInterpolationTheta relies on: air values label the
		/// table columns, water values the rows.
		/// </summary>
		public double[] TableauValTempAmont { get; private set; }
		public double[] TableauValTempAval { get; private set; }
		public double[,] TableauPerformance { get; private set; }
		public double[,] TableauPabs { get; private set; }
		/// <summary>
		/// Auxiliary rate, applied to the pivot absorbed power in Run_Ecs.
		/// </summary>
		public double mTaux { get; private set; }
		/// <summary>
		/// Minimum continuous load ratio and its efficiency coefficient; a value of 1 for both
		/// removes the part-load correction in Run_Ecs.
		/// </summary>
		public double mLRContmin { get; private set; }
		public double mCCP_LRContmin { get; private set; }
		#endregion

		#region Méthodes publiques
		/// <summary>
		/// Must run before Run_Ecs, and any unknown enum value throws. The matrices are read and
		/// checked first. The axes and zero tables must then exist before
		/// Construire_Matrices_COP_Pabs, because it searches the axes and, in the measured-data
		/// path, writes into those tables.
		/// </summary>
		public void Initialise()
		{
			
			switch (_Data.Statut_Taux)
			{
				case PAC_CO2_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
					mTaux = 0.02;
					break;
				case PAC_CO2_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
					// A justified rate is raised by 10 %: Taux 0.03 gives 0.033.
					mTaux = _Data.Taux * Cnn_COP_av_15_10;
					break;
				case PAC_CO2_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
					mTaux = _Data.Taux;
					break;
				default:
					throw new Exception(
						string.Format("Valeur de Statut_Taux dans {0} non prise en charge"
						, this._Data.Name));
			}

			switch (_Data.Statut_Fonct_Part)
			{
				case PAC_CO2_Data.E_Valeur_Declaree_Defaut.Valeur_Par_Defaut:
					// Ratio 1 makes the minimum load equal to full capacity; with default status,
					// Run_Ecs always takes its cycling branch.
					mLRContmin = 1;
					mCCP_LRContmin = 1;
					break;
				case PAC_CO2_Data.E_Valeur_Declaree_Defaut.Valeur_Declaree:
					switch (_Data.Fonctionnement_Compresseur)
					{
						case PAC_CO2_Data.E_Fonctionnement_Compresseur.Fonctionnement_mode_continu_compresseur:
							switch (_Data.Statut_Fonctionnement_Continu)
							{
								case PAC_CO2_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee:
									mLRContmin = _Data.LRContmin;
									mCCP_LRContmin = _Data.CCP_LRcontmin;
									break;
								case PAC_CO2_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee:
									// Justified values are penalised: the ratio gains 0.05 (0.3
									// becomes 0.35) and the coefficient is multiplied by 0.9.
									mLRContmin = _Data.LRContmin + 0.05;
									mCCP_LRContmin = _Data.CCP_LRcontmin * Cnn_COP_av_15_20;
									break;
								case PAC_CO2_Data.E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut:
									// Fallback continuous values: 40 % minimum load, coefficient
									// 1.
									mLRContmin = 0.4;
									mCCP_LRContmin = 1;
									break;
								default:
									throw new Exception(string.Format("Valeur de Statut_Fonctionnement_Continu dans {0} non prise en charge", this._Data.Name));
							}
							break;
						case PAC_CO2_Data.E_Fonctionnement_Compresseur.Fonctionnement_cycle_marche_arret_compresseur:
							mLRContmin = 1;
							mCCP_LRContmin = 1;
							break;
						default:
							throw new Exception(string.Format("Valeur de Fonctionnement_Compresseur dans {0} non prise en charge", this._Data.Name));
					}
					break;
				default:
					throw new Exception(
						string.Format("Valeur de Statut_Fonct_Part dans {0} non prise en charge"
						, this._Data.Name));
			}

			InitialiserMatriceDepuisEntree();
			VerifierEntree();
			TableauValTempAmont = new double[] { -7, 2, 7, 20, 35 };
			TableauValTempAval = new double[] { 2, 10, 15, 20, 26 };
			TableauPerformance = new double[5, 5];
			TableauPabs = new double[5, 5];
			Construire_Matrices_COP_Pabs();

		}

		public void Termine( object sender, EventArgs e ) { }
		#endregion

		#region Méthodes privées
		/// <summary>
		/// Rows are separated by ';' and values by single spaces; the first row fixes the column
		/// count. A shorter row leaves zeros, and a longer one throws IndexOutOfRangeException. A
		/// trailing ';' adds a sixth row, which the 5-row check in VerifierEntree rejects. Null or
		/// empty text returns null.
		/// </summary>
		private T[,] LireMatriceTexte<T>( string ipMatriceTexte )
		{
			T[,] retour;
			if ( !string.IsNullOrEmpty( ipMatriceTexte ) )
			{
				string[] tabValeurs = ipMatriceTexte.Split( ';' );
				int nbColonnes = tabValeurs[0].Trim().Split( ' ' ).Length;
				retour = new T[tabValeurs.Length, nbColonnes];
				for ( int i = 0; i < tabValeurs.Length; i++ )
				{
					string[] tabValeursSurLigne = tabValeurs[i].Trim().Split( ' ' );
					for ( int j = 0; j < tabValeursSurLigne.Length; j++ )
					{
						retour[i, j] = this.ConvertirChaine<T>( tabValeursSurLigne[j] );
					}
				}
			}
			else
				retour = null;
			return retour;
		}

		/// <summary>
		/// Ints that fail to parse become 0, and any type other than double or int returns
		/// default(T).
		/// </summary>
		private T ConvertirChaine<T>( string ipChaine )
		{
			T retour;
			if ( typeof( T ) == typeof( double ) )
			{
				double result;
				// Parsing is tried with the invariant culture (',' read as '.') first, then with '.' swapped to ',',
				// then the reverse. Unreadable text becomes 0, which later counts as an empty cell
				// to be filled from the pivot.
				if ( !double.TryParse( ipChaine.Replace( ',', '.' ), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out result ) )
					if ( !double.TryParse( ipChaine.Replace( '.', ',' ), out result ) )
						if ( !double.TryParse( ipChaine.Replace( ',', '.' ), out result ) )
							result = 0d;
				// Boxing to object is what allows the double to be cast to T.
				retour = (T)(object)result;
			}
			else if ( typeof( T ) == typeof( int ) )
			{
				int result;
				if ( !int.TryParse( ipChaine, out result ) )
					result = 0;
				retour = (T)(object)result;
			}
			else
				retour = default( T );
			return retour;
		}

		/// <summary>
		/// Initialise les matrices depuis les saisies de l'utilisateur (les enums et les textes)
		/// </summary>
		protected void InitialiserMatriceDepuisEntree()
		{
			// Without certified or measured data, only the pivot cells are filled; the remaining
			// cells are rebuilt from coefficients later. COR stays all zeros, so VerifierEntree
			// finds three non-null 5×5 matrices.
			if ( _Data.Statut_Donnee == PAC_CO2_Data.E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree )
			{
				_TableauPabs = new double[5, 5];
				if ( _Data.Val_Pabs <= 0 )
					throw new Exception( string.Format( "La valeur Val_Pabs de la matrice des puissances absorbées à pleine charge est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name ) );
				_TableauPabs[2, 2] = _Data.Val_Pabs * 1000; //On fait la conversion ici : le KW transmis dans le formulaire est converti en W dans le code physique

				_TableauPerformance = new double[5, 5];
			
				if ( _Data.Statut_Val_Pivot == PAC_CO2_Data.E_Valeur_Declaree_Defaut_COP.Valeur_Declaree)
				{
					if ( _Data.Val_Cop <= 0 )
						throw new Exception( string.Format( "La valeur Val_Cop de la matrice des performances (COP) est nulle dans {0}, la valeur doit être positive non nulle", _Data.Name ) );
					// A declared COP is derated by 0.8 and capped: 3.0 gives 2.4, which becomes
					// 2.2.
					_TableauPerformance[2, 2] = Math.Min(_Data.Val_Cop * Cnn_COP_am_7_2, Val_util_max);
				}
				else
					_TableauPerformance[2, 2] =(Val_util_max*Cnn_COP_am_7_2);
			
				_TableauCOR = new double[5, 5];

			}
			else
			{
				// Matrices come from the text inputs. When the reference point is 7 °C upstream
				// and 15 °C downstream, everything but the pivot is zeroed, so the other cells are
				// rebuilt from coefficients.
				if ( _TableauPabs == null )
				{
					_TableauPabs = this.LireMatriceTexte<double>( _Data.Pabs );
					if ( _Data.Theta_Amont == PAC_CO2_Data.E_Temperatures_Amont.Sept_celsius && _Data.Theta_Aval == PAC_CO2_Data.E_Temperatures_Aval.Quinze_celsius )
						MettreMatriceAZeroSaufPivot( ref _TableauPabs );
				}
				if ( _TableauPerformance == null )
				{
					_TableauPerformance = this.LireMatriceTexte<double>( _Data.Performance );
					if ( _Data.Theta_Amont == PAC_CO2_Data.E_Temperatures_Amont.Sept_celsius && _Data.Theta_Aval == PAC_CO2_Data.E_Temperatures_Aval.Quinze_celsius )
						MettreMatriceAZeroSaufPivot( ref _TableauPerformance );
				}
				if ( _TableauCOR == null )
				{
					_TableauCOR = this.LireMatriceTexte<double>( _Data.COR );
					if ( _Data.Theta_Amont == PAC_CO2_Data.E_Temperatures_Amont.Sept_celsius && _Data.Theta_Aval == PAC_CO2_Data.E_Temperatures_Aval.Quinze_celsius )
						MettreMatriceAZeroSaufPivot( ref _TableauCOR );
				}
			}
		}

		/// <summary>
		/// Zeroes every cell except [2,2], the 15 °C row and 7 °C column.
		/// </summary>
		private void MettreMatriceAZeroSaufPivot( ref double[,] iopMatrice )
		{
			for ( int i = 0; i < iopMatrice.GetLength( 0 ); i++ )
			{
				for ( int j = 0; j < iopMatrice.GetLength( 1 ); j++ )
				{
					if ( i != 2 || j != 2 )
						iopMatrice[i, j] = 0;
				}
			}
		}

		/// <summary>
		/// All three raw matrices must exist and be exactly 5×5; for measured data, both reference
		/// temperatures must also be set.
		/// </summary>
		protected void VerifierEntree()
		{
			if ( _TableauCOR == null || _TableauPerformance == null || _TableauPabs == null )
				throw new Exception( string.Format( "Au moins une matrice d'entrée dans {0} n'est pas spécifiée", this._Data.Name ) );

			if ( _TableauPerformance.GetLength( 0 ) != 5 )
				throw new Exception( string.Format( "La matrice des performances dans {0} doit comporter 5 lignes.", this._Data.Name ) );

			if ( _TableauPerformance.GetLength( 1 ) != 5 )
				throw new Exception( string.Format( "La matrice des performances dans {0} doit comporter 5 colonnes.", this._Data.Name ) );

			if ( _TableauPabs.GetLength( 0 ) != 5 )
				throw new Exception( string.Format( "La matrice des puissances absorbées dans {0} doit comporter 5 lignes.", this._Data.Name ) );

			if ( _TableauPabs.GetLength( 1 ) != 5 )
				throw new Exception( string.Format( "La matrice des puissances absorbées dans {0} doit comporter 5 colonnes.", this._Data.Name ) );

			if ( _TableauCOR.GetLength( 0 ) != 5 )
				throw new Exception( string.Format( "La matrice des indicateurs de certification dans {0} doit comporter 5 lignes.", this._Data.Name ) );

			if ( _TableauCOR.GetLength( 1 ) != 5 )
				throw new Exception( string.Format( "La matrice des indicateurs de certification dans {0} doit comporter 5 colonnes.", this._Data.Name ) );

			if ( _Data.Statut_Donnee == PAC_CO2_Data.E_Existe_Valeur_Certifiee_Mesuree.Val_Perf_Certifiee_ou_Mesuree )
			{
				if ( _Data.Theta_Amont == PAC_CO2_Data.E_Temperatures_Amont.Sans_objet || _Data.Theta_Aval == PAC_CO2_Data.E_Temperatures_Aval.Sans_objet )
					throw new Exception( string.Format( "Une des balises Theta_Amont ou Theta_Aval dans {0} n'est pas spécifiée", this._Data.Name ) );
			}
		}


		/// <summary>
		/// Expands the raw matrices into TableauPerformance and TableauPabs: rows are water at 2,
		/// 10, 15, 20, 26 °C and columns are air at −7, 2, 7, 20, 35 °C.
		/// </summary>
		protected void Construire_Matrices_COP_Pabs()
		{
			if ( _Data.Statut_Donnee == PAC_CO2_Data.E_Existe_Valeur_Certifiee_Mesuree.Aucune_Val_Perf_Certifiee_ou_Mesuree )
			{
				double Cop_pivot = _TableauPerformance[2, 2];
				// Each cell is pivot × column factor × row factor, e.g. pivot 2.2 gives [0,0] =
				// 2.2 × 0.5 × 1.26 = 1.386. Row 2 has no row factor.
				TableauPerformance = new double[5, 5] { { (Cop_pivot * Cnn_COP_am_7_moins7) * Cnn_COP_av_15_2, (Cop_pivot * Cnn_COP_am_7_2) * Cnn_COP_av_15_2, (Cop_pivot * 1) * Cnn_COP_av_15_2, (Cop_pivot * Cnn_COP_am_7_20) * Cnn_COP_av_15_2, (Cop_pivot * Cnn_COP_am_7_35) * Cnn_COP_av_15_2 },
					{ (Cop_pivot * Cnn_COP_am_7_moins7) * Cnn_COP_av_15_10, (Cop_pivot * Cnn_COP_am_7_2) * Cnn_COP_av_15_10, (Cop_pivot * 1) * Cnn_COP_av_15_10, (Cop_pivot * Cnn_COP_am_7_20) * Cnn_COP_av_15_10, (Cop_pivot * Cnn_COP_am_7_35) * Cnn_COP_av_15_10 },
					{ (Cop_pivot * Cnn_COP_am_7_moins7), (Cop_pivot * Cnn_COP_am_7_2), (Cop_pivot * 1), (Cop_pivot * Cnn_COP_am_7_20), (Cop_pivot * Cnn_COP_am_7_35) },
					{ (Cop_pivot * Cnn_COP_am_7_moins7) * Cnn_COP_av_15_20, (Cop_pivot * Cnn_COP_am_7_2) * Cnn_COP_av_15_20, (Cop_pivot * 1) * Cnn_COP_av_15_20, (Cop_pivot * Cnn_COP_am_7_20) * Cnn_COP_av_15_20, (Cop_pivot * Cnn_COP_am_7_35) * Cnn_COP_av_15_20 },
					{ (Cop_pivot * Cnn_COP_am_7_moins7) * Cnn_COP_av_15_26, (Cop_pivot * Cnn_COP_am_7_2) * Cnn_COP_av_15_26, (Cop_pivot * 1) * Cnn_COP_av_15_26, (Cop_pivot * Cnn_COP_am_7_20) * Cnn_COP_av_15_26, (Cop_pivot * Cnn_COP_am_7_35) * Cnn_COP_av_15_26 } };

				double Pabs_pivot = _TableauPabs[2, 2];
				// The pivot is already in W here, e.g. 2000 W gives [4,4] = 2000 × 1.28 × 0.89 =
				// 2278.4.
				TableauPabs = new double[5, 5] { { Pabs_pivot * Cnn_Pabs_am_7_moins7 * 1.13, Pabs_pivot * 0.95 * 1.13, Pabs_pivot * 1.13, Pabs_pivot * 1.13 * 1.13, Pabs_pivot * Cnn_Pabs_am_7_35 * 1.13 },
					{ Pabs_pivot * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_10, Pabs_pivot * 0.95 * Cnn_Pabs_av_15_10, Pabs_pivot * Cnn_Pabs_av_15_10, Pabs_pivot * 1.13 * Cnn_Pabs_av_15_10, Pabs_pivot * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_10 },
					{ Pabs_pivot * Cnn_Pabs_am_7_moins7, Pabs_pivot * 0.95, Pabs_pivot, Pabs_pivot * 1.13, Pabs_pivot * Cnn_Pabs_am_7_35 },
					{ Pabs_pivot * Cnn_Pabs_am_7_moins7 * 0.95, Pabs_pivot * 0.95 * 0.95, Pabs_pivot * 0.95, Pabs_pivot * 1.13 * 0.95, Pabs_pivot * Cnn_Pabs_am_7_35 * 0.95 },
					{ Pabs_pivot * Cnn_Pabs_am_7_moins7 * Cnn_Pabs_av_15_26, Pabs_pivot * 0.95 * Cnn_Pabs_av_15_26, Pabs_pivot * Cnn_Pabs_av_15_26, Pabs_pivot * 1.13 * Cnn_Pabs_av_15_26, Pabs_pivot * Cnn_Pabs_am_7_35 * Cnn_Pabs_av_15_26 } };

			}
			else //utilisation des matrices entrées par l'utilisateur
			{

				// The enum's integer value selects how many reference temperatures may hold
				// entered values.
				double[] Temp_Amont = ExtraireTemps_Amont( (int)_Data.Theta_Amont );
				// All three matrices must be zero outside the selected temperatures, because zeros
				// are later treated as empty cells to fill.
				double[] Temp_Aval = ExtraireTemps_Aval( (int)_Data.Theta_Aval );

				//On vérifie que les temps nécessaires du matrice sont bien les seuls non nuls
				if ( !VerifierValeursDefauts( _TableauPerformance, TableauValTempAval, TableauValTempAmont, Temp_Aval, Temp_Amont ) )
					throw new Exception( string.Format( "Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles dans {0}", this._Data.Name ) );
				if ( !VerifierValeursDefauts( _TableauPabs, TableauValTempAval, TableauValTempAmont, Temp_Aval, Temp_Amont ) )
					throw new Exception( string.Format( "Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles dans {0}", this._Data.Name ) );
				if ( !VerifierValeursDefauts( _TableauCOR, TableauValTempAval, TableauValTempAmont, Temp_Aval, Temp_Amont ) )
					throw new Exception( string.Format( "Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles dans {0}", this._Data.Name ) );

				//On calcule dans un premier temps toutes les valeurs des matrices ils faudra ensuite initialiser les valeurs nulles.
				for ( int i = 0; i < TableauPabs.GetLength( 0 ); i++ )
				{
					for ( int j = 0; j < TableauPabs.GetLength( 1 ); j++ )
					{
						TableauPabs[i, j] = _TableauPabs[i, j];
					}
				}
				for ( int i = 0; i < _TableauPerformance.GetLength( 0 ); i++ )
				{
					for ( int j = 0; j < _TableauPerformance.GetLength( 1 ); j++ )
					{
						TableauPerformance[i, j] = _TableauPerformance[i, j];
					}
				}
				for ( int i = 0; i < _TableauCOR.GetLength( 0 ); i++ )
				{
					for ( int j = 0; j < _TableauCOR.GetLength( 1 ); j++ )
					{
						// COR 2 derates a cell by 0.9 before the filling below, so a derated pivot
						// also lowers every value filled from it. A zero performance cell may
						// carry any COR value, but a non-zero one needs 1 or 2.
						if ( _TableauCOR[i, j] == 2 )
							TableauPerformance[i, j] = TableauPerformance[i, j] * Cnn_COP_av_15_20;
						else if ( _TableauCOR[i, j] != 1 && TableauPerformance[i, j] != 0 )
							throw new Exception( string.Format( "La valeur de la matrice COR située en ligne {0} et colonne {1} doit valoir 1 ou 2 dans {2}", i, j, this._Data.Name ) );
					}
				}

				//On rempli les matrices à partir du pivot.
				if ( TableauPerformance[0, 2] == 0 ) TableauPerformance[0, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_2;
				if ( TableauPerformance[1, 2] == 0 ) TableauPerformance[1, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_10;
				if ( TableauPerformance[3, 2] == 0 ) TableauPerformance[3, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_20;
				if ( TableauPerformance[4, 2] == 0 ) TableauPerformance[4, 2] = TableauPerformance[2, 2] * Cnn_COP_av_15_26;

				// Runs after column 2 is filled from the pivot, so each row's other columns derive
				// from that base. For example, pivot 3.0 gives [1,2] = 3.3, then [1,0] = 3.3 × 0.5
				// = 1.65.
				for ( int l = 0; l < TableauValTempAval.Length; l++ )
				{
					if ( TableauPerformance[l, 0] == 0 ) TableauPerformance[l, 0] = TableauPerformance[l, 2] * Cnn_COP_am_7_moins7;
					if ( TableauPerformance[l, 1] == 0 ) TableauPerformance[l, 1] = TableauPerformance[l, 2] * Cnn_COP_am_7_2;
					if ( TableauPerformance[l, 3] == 0 ) TableauPerformance[l, 3] = TableauPerformance[l, 2] * Cnn_COP_am_7_20;
					if ( TableauPerformance[l, 4] == 0 ) TableauPerformance[l, 4] = TableauPerformance[l, 2] * Cnn_COP_am_7_35;
				}

				// Absorbed power uses the same two-step fill, still in kW, and entered non-zero
				// cells are kept.
				if ( TableauPabs[0, 2] == 0 ) TableauPabs[0, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_2;
				if ( TableauPabs[1, 2] == 0 ) TableauPabs[1, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_10;
				if ( TableauPabs[3, 2] == 0 ) TableauPabs[3, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_20;
				if ( TableauPabs[4, 2] == 0 ) TableauPabs[4, 2] = TableauPabs[2, 2] * Cnn_Pabs_av_15_26;

				for ( int l = 0; l < TableauValTempAval.Length; l++ )
				{
					if ( TableauPabs[l, 0] == 0 ) TableauPabs[l, 0] = TableauPabs[l, 2] * Cnn_Pabs_am_7_moins7;
					if ( TableauPabs[l, 1] == 0 ) TableauPabs[l, 1] = TableauPabs[l, 2] * Cnn_Pabs_am_7_2;
					if ( TableauPabs[l, 3] == 0 ) TableauPabs[l, 3] = TableauPabs[l, 2] * Cnn_Pabs_am_7_20;
					if ( TableauPabs[l, 4] == 0 ) TableauPabs[l, 4] = TableauPabs[l, 2] * Cnn_Pabs_am_7_35;
				}
				// Converts the whole table from kW to W, the factor the default path applies to
				// its pivot.
				for ( int l = 0; l < TableauValTempAval.Length; l++ )
				{
					for ( int c = 0; c < TableauValTempAmont.Length; c++ )
					{
						TableauPabs[l, c] = TableauPabs[l, c] * 1000;
					}
				}
			}
		}

		/// <summary>
		/// Méthode retournant les tableaux de valeurs des températures avals acceptées par la matrice en fonction
		/// de celle pour laquelle le matériel a été certifié.
		/// </summary>
		/// <param name="etempAval">Température de référence de la matrice (valeur de l'énumération des températures aval).</param>
		/// <returns>Tableau des températures respectives acceptées par la matrice par rapport à la matrice certifiée.</returns>
		public double[] ExtraireTemps_Aval( int etempAval )
		{
			// Value n returns the first n temperatures in the order 15, 10, 20, 2, 26; any other
			// value returns null.
			switch ( etempAval )
			{
				case 1:
					return new double[] { 15d };
				case 2:
					return new double[] { 15d, 10d };
				case 3:
					return new double[] { 15d, 10d, 20d };
				case 4:
					return new double[] { 15d, 10d, 20d, 2d };
				case 5:
					return new double[] { 15d, 10d, 20d, 2d, 26d };
				default:
					return null;
			}
		}

		/// <summary>
		/// Méthode retournant les tableaux de valeurs des températures amonts acceptées par la matrice en fonction
		/// de celle pour laquelle le matériel a été certifié.
		/// </summary>
		/// <param name="etempAmont">Température de référence de la matrice (valeur de l'énumération des températures amont).</param>
		/// <returns>Tableau des températures respectives acceptées par la matrice par rapport à la matrice certifiée.</returns>
		public double[] ExtraireTemps_Amont( int etempAmont )
		{
			// Value n returns the first n temperatures in the order 7, 20, 2, −7, 35; any other
			// value returns null.
			switch ( etempAmont )
			{
				case 1:
					return new double[] { 7d };
				case 2:
					return new double[] { 7d, 20d };
				case 3:
					return new double[] { 7d, 20d, 2d };
				case 4:
					return new double[] { 7d, 20d, 2d, -7d };
				case 5:
					return new double[] { 7d, 20d, 2d, -7d, 35d };
				default:
					return null;
			}
		}

		/// <summary>
		/// Copies only the cells at the required temperatures into a zero matrix and compares it
		/// with the input, so the result is true when every other cell is zero. For example, air
		/// {7, 20} and water {15} allow non-zero values only at [2,2] and [2,3]. The arrays are
		/// sorted in place, and the class axes are already ascending, so their order is kept.
		/// </summary>
		public bool VerifierValeursDefauts( double[,] Matrice_Comp, double[] ipVal_Temp_Aval, double[] ipVal_Temp_Amont, double[] ipTemps_Aval, double[] ipTemps_Amont )
		{
			Array.Sort<double>( ipVal_Temp_Aval );
			Array.Sort<double>( ipVal_Temp_Amont );
			Array.Sort<double>( ipTemps_Aval );
			Array.Sort<double>( ipTemps_Amont );

			double[,] Matrice_Temps_Necess = new double[ipVal_Temp_Aval.Length, ipVal_Temp_Amont.Length];
			for ( int i = 0; i < ipTemps_Aval.Length; i++ )
			{
				int indexVal_Temp_Aval = Array.IndexOf<double>( ipVal_Temp_Aval, ipTemps_Aval[i] );
				for ( int j = 0; j < ipTemps_Amont.Length; j++ )
				{
					int indexVal_Temp_Amont = Array.IndexOf( ipVal_Temp_Amont, ipTemps_Amont[j] );
					Matrice_Temps_Necess[indexVal_Temp_Aval, indexVal_Temp_Amont] = Matrice_Comp[indexVal_Temp_Aval, indexVal_Temp_Amont];
				}
			}

			return Comparer_Matrices( Matrice_Temps_Necess, Matrice_Comp );
		}


		/// <summary>
		/// Exact element-wise equality after a size check.
		/// </summary>
		private bool Comparer_Matrices( double[,] Matrice_1, double[,] Matrice_2 )
		{
			if ( Matrice_1.GetLength( 0 ) != Matrice_2.GetLength( 0 ) || Matrice_1.GetLength( 1 ) != Matrice_2.GetLength( 1 ) )
				return false;
			for ( int i = 0; i < Matrice_1.GetLength( 0 ); i++ )
			{
				for ( int j = 0; j < Matrice_1.GetLength( 1 ); j++ )
				{
					if ( Matrice_1[i, j] != Matrice_2[i, j] )
						return false;
				}
			}
			return true;
		}
		#endregion

		#region PointInterpolationTheta
		/// <summary>
		/// Locates a temperature on an ascending axis: I1 and I2 bracket it, and C is its fraction
		/// between Theta1 and Theta2. Below the first value both indices are 0 and C is 0; above
		/// the last value both are the last index and C is 1. Interpolation therefore clamps to the
		/// edge.
		/// </summary>
		internal class PointInterpolationTheta
		{
			public PointInterpolationTheta( double[] ipTableauValTheta, double ipThetaH )
			{
				this.ThetaH = ipThetaH;
				if ( ipThetaH < ipTableauValTheta[0] )
				{
					this.I1 = 0;
					this.I2 = 0;
					this.Theta1 = this.ThetaH;
					this.Theta2 = ipTableauValTheta[0];
				}
				else if ( ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1] )
				{
					this.I1 = ipTableauValTheta.Length - 1;
					this.I2 = ipTableauValTheta.Length - 1;
					this.Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
					this.Theta2 = ipThetaH;
				}
				else
				{
					// The first axis value at or above ThetaH closes the bracket. A value equal to
					// a grid point therefore gets C = 1 against its lower neighbour, or C = 0 at
					// the first point.
					for ( int i = 1; i < ipTableauValTheta.Length; i++ )
					{
						if ( ipThetaH <= ipTableauValTheta[i] )
						{
							this.I1 = i - 1;
							this.I2 = i;
							this.Theta1 = ipTableauValTheta[this.I1];
							this.Theta2 = ipTableauValTheta[this.I2];
							break;
						}
					}
				}
			}

			public double ThetaH { get; private set; }

			public int I1 { get; private set; }

			public double Theta1 { get; private set; }

			public int I2 { get; private set; }

			public double Theta2 { get; private set; }

			/// <summary>
			/// The denominator is non-zero for these cases: axis entries are distinct, and at the
			/// clamped ends ThetaH lies strictly outside the axis.
			/// </summary>
			public double C { get { return ( this.ThetaH - this.Theta1 ) / ( this.Theta2 - this.Theta1 ); } }
		}
		#endregion

	}
}
