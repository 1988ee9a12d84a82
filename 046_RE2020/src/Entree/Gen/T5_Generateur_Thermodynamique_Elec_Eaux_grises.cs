/*
 * Models a greywater heat pump that produces domestic hot water. It is exported through MEF as a
 * generator engine, and its metadata names the data class it expects. Initialise must run after
 * Data is set: it picks the compressor mode, minimum load ratio and auxiliary rate, and builds 3×4
 * tables indexed by upstream temperature (16/19/22 °C) and downstream temperature (35/45/55/65
 * °C). Each Run_Ecs call passes a per-unit request to calcul_PAC, which interpolates COP and
 * absorbed power, caps output and applies part-load penalties. Run_Ecs then applies the
 * temperature limits and scales the results back up by Rdim; the private m_ fields carry state
 * between the two methods and Waux_Pro.
 */
#region

using System;
using System.ComponentModel.Composition;
using System.IO;
using RE2020.Entree;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

#endregion

namespace RE2020.Entree.Gen
{
	/// <summary>
	///     Classe représentant le moteur pour la pompe à chaleur des eaux grises.
	/// </summary>
	[Export(typeof(IMoteur_Generateur_Extension))]
	[ExportMetadata("DataType", "RE2020.Entree.Gen.T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data")]
	internal class T5_Generateur_Thermodynamique_Elec_Eaux_grises : IMoteur_Generateur_Thermodynamique
	{
		#region ATTRIBUTES

		/// <summary>
		/// Typed input data, assigned through Data; Initialise and every hourly calculation read
		/// it, so it must be set first.
		/// </summary>
		internal T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data _Data;

		// Masse volumique de l'eau [kg/L]
		internal const double rho_w = 1;

		// Capacité calorifique massique de l'eau [Wh/(L.°C)]
		internal const double c_w = 1.163;

		// Température ambiante de non fonctionnement du generateur
		internal const double theta_amb = 20;

		// Température de puisage d'eau mitigée
		internal const double theta_uw = 40;

		// Volume de puisage [m3]
		internal double V_puisage;

		internal StreamWriter sw;

		#endregion
		#region INTERFACE

		public int Id_Parent_Production_Stockage { get; set; }
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.heure)]
		public ISortieMoteur<int> heure { get; set; }
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.mois)]
		public ISortieMoteur<RT_Mois> mois { get; set; }
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.jour)]
		public ISortieMoteur<RT_Jour> jour { get; set; }
		/// <summary>
		/// Day of the year; calcul_PAC reads it to find the month and week used in the weekly
		/// correction lookup.
		/// </summary>
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.jour_annee)]
		public ISortieMoteur<int> jour_annee { get; set; }
		[RT_SortieClimat(RT_Types_SortiesClimat.mode)]
		public ISortieMoteur<E_Mode_de_calcul> mode { get; set; }
		/// <summary>
		/// information for ECS generator model : conditionning temperature of an air-cooled condenser or evaporator
		/// </summary>
		[RT_SortieClimat(RT_Types_SortiesClimat.T_cw)]
		public ISortieMoteur<double> theta_cw { get; set; }
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.tsimulation)]
		public ISortieMoteur<int> tsimulation { get; set; }

		#endregion

		#region LOCAL PROPERTIES

		// Volume de la cuve inférieure du bain chaud [m3]
		internal double V_c = 0;

		#endregion

		/// <summary>
		/// Constructeur de la classe T5_Generateur_Thermodynamique
		/// </summary>
		public T5_Generateur_Thermodynamique_Elec_Eaux_grises()
		{
			// Created here so Run_Ecs can write the electricity consumption entry without further
			// setup.
			Q_Cef_Ecs = new RT_Consommations_Energies();
		}
		
		/// <summary>
		///     L'énergie dissipée dans le générateur
		/// </summary>
		public double Phi_Rejet { get; private set; }

		/// <summary>
		/// calcul_PAC reads its Data and may ask it for a power cap, so it must be set before any
		/// call with a nonzero request.
		/// </summary>
		public IMoteur_Source_Amont Source_Amont { get; set; }

		/// <summary>
		/// Temperature amont du systeme pour exploitation par CLIMAT
		/// </summary>
		public double Theta_amont { get; set; }

		/// <summary>
		/// Always reads 0 and ignores any assigned value.
		/// </summary>
		public double Waux_Am { get { return 0; } set { } }

		/// <summary>
		/// Données d'entrée du Générateur
		/// </summary>
		public NORBEMEX_Data_Generateur Data
		{
			get => _Data;
			// The explicit cast throws InvalidCastException when given generator data of another
			// type.
			set => _Data = (T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)value;
		}

		public E_Id_En_Gen Id_En_Gen => E_Id_En_Gen.ELECTRICITE;

		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => RT_Types_Fonctionnements_Generateur.Par_Ceter_Ponderation;

		/// <summary>
		///     l'energie rejetee du système
		/// </summary>
		public double Phi_vc { get; private set; }

		/// <summary>
		/// Set by Initialise to the pivot absorbed power (after the ×1000 scaling) times the pivot
		/// COP, i.e. the cell at 19 °C upstream and 45 °C downstream.
		/// </summary>
		public double Pmax { get; private set; }

		/// <summary>
		///     Consommation dont le Générateur a besoin
		/// </summary>
		public double Q_cons { get; private set; }

		/// <summary>
		/// Energie fournie par l'ensemble système et Générateur
		/// </summary>
		public double Q_fou { get; set; }

		public double Qprelec { get { return 0; } }

		/// <summary>
		///     besoins non couverts par le générateur
		/// </summary>
		public double Qrest { get; set; }

		public double Taux_Charge { get; private set; }

		public double Theta_amb { get; set; }

		/// <summary>
		/// Pump power from Data.Ppompe weighted by the last load ratio; both factors are zeroed
		/// after a zero request.
		/// </summary>
		public double Waux_Pro { get { return C_pompe * m_LR; } }

		public int IdEcs_Seul { get; set; }

		public double Pn_Gen_Ecs { get; private set; }

		public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

		public double R_fonctecs { get; private set; }

		/// <summary>
		/// Minimum load ratio for continuous operation; it is 1 outside modulating mode, so every
		/// load below full load takes the part-load branch.
		/// </summary>
		private double LRcontmin { get; set; }

		/// <summary>
		/// Correction applied at LRcontmin through Rap_conrefmin_brut; 1 unless certified or
		/// justified values are given.
		/// </summary>
		private double CCP_LRcontmin { get; set; }

		private double m_COP_LR_net { get; set; }

		private double m_Pcomp_LR { get; set; }

		private double m_Pcompma { get; set; }

		private double m_Pcomp_LRcontmin { get; set; }

		private double m_Pabs_LR { get; set; }

		private double m_COP_LR { get; set; }

		/// <summary>
		/// Dfou0 and Deq are fixed by Initialise and only scale the cycling penalty m_Pcompma.
		/// </summary>
		private double Dfou0 { get; set; }

		private double Deq { get; set; }

		private double m_Pcomp_pc { get; set; }

		private double m_Pfou_LR { get; set; }

		/// <summary>
		/// Load ratio: delivered power over the uncapped output P_fou_pc_brut.
		/// </summary>
		private double m_LR { get; set; }

		/// <summary>
		/// Auxiliary power, Taux times the pivot absorbed power; it lowers the continuous-minimum
		/// ratio and is added to absorbed power whenever the request is nonzero.
		/// </summary>
		private double m_Paux { get; set; }

		private E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

		private double Taux { get; set; }

		public double T_e_cond { get; set; }

		public double T_s_cond { get; set; }

		public double T_e_evap { get; set; }

		internal int i_T_av_1 { get; set; }

		internal int i_T_av_2 { get; set; }

		internal int i_T_am_1 { get; set; }

		internal int i_T_am_2 { get; set; }

		internal double T_av_1 { get; set; }

		internal double T_av_2 { get; set; }

		internal double T_am_1 { get; set; }

		internal double T_am_2 { get; set; }

		internal double T_amont { get; set; }

		internal double T_depart { get; set; }

		internal double T_aval { get; set; }

		internal double Val_T_amont_16 { get; set; }

		internal double Val_T_amont_19 { get; set; }

		internal double Val_T_amont_22 { get; set; }

		internal double Val_T_aval_35 { get; set; }

		internal double Val_T_aval_45 { get; set; }

		internal double Val_T_aval_55 { get; set; }

		internal double Val_T_aval_65 { get; set; }

		internal double Cnnav_cop_55_45 { get; set; }

		internal double Cnnav_cop_65_45 { get; set; }

		internal double Cnnav_cop_35_45 { get; set; }

		internal double Cnnam_cop_16_19 { get; set; }

		internal double Cnnam_cop_22_19 { get; set; }

		internal double Cnnav_Pabs_55_45 { get; set; }

		internal double Cnnav_Pabs_65_45 { get; set; }

		internal double Cnnav_Pabs_35_45 { get; set; }

		internal double Cnnam_Pabs_16_19 { get; set; }

		internal double Cnnam_Pabs_22_19 { get; set; }

		/// <summary>
		/// COP table indexed [upstream row, downstream column], with rows 16/19/22 °C and columns
		/// 35/45/55/65 °C.
		/// </summary>
		internal Double[ , ] ValECS { get; set; }

		/// <summary>
		/// Absorbed power table with the same layout, scaled by 1000 from the input.
		/// </summary>
		internal Double[ , ] ValPabs { get; set; }

		/// <summary>
		/// Per-cell code, read only when no certified values exist: a code of 2 lowers that COP
		/// cell by 10 %.
		/// </summary>
		internal Double[ , ] ValCOR { get; set; }

		internal double deltaT { get; set; }

		internal double N_PHX { get; set; }
		
		public double COP_pc { get; private set; }

		public double Pabs_pc { get; private set; }

		public double P_fou_pc_brut { get; private set; }

		public double C_Tam { get; private set; }

		public double C_Tav { get; private set; }

		public double aQrest { get; set; }

		public double P_fou_pc { get; private set; }

		public double C_pompe { get; private set; }

		#region Initialisations

		/// <summary>
		/// Unknown status values throw here. The tables, LRcontmin and m_Paux built here are read
		/// by calcul_PAC, so this must run before Run_Ecs.
		/// </summary>
		public void Initialise()
		{
			Deq = 0.5;
			Dfou0 = 26.0;

			// A default status forces Base (on/off) operation and ignores the declared mode.
			if (_Data.Statut_Fonct_Part == E_Valeur_Declaree_Defaut.Defaut)
			{
				Fonctionnement_Compresseur = E_Fonctionnement_Compresseur.Base;
			}
			else
			{
				Fonctionnement_Compresseur = _Data.Fonctionnement_Compresseur;
			}

			if (Fonctionnement_Compresseur == E_Fonctionnement_Compresseur.Modul)
			{
				if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
				{
					LRcontmin = 0.4;
					CCP_LRcontmin = 1;
				}
				else if (_Data.Statut_Fonctionnement_Continu == E_Valeur_Certifie_Justifiee_Defaut.Justifiee)
				{
					// Justified values are penalised, e.g. a declared 0.3 and 1.0 become 0.35 and
					// 0.9.
					LRcontmin = _Data.LRcontmin + 0.05;
					CCP_LRcontmin = _Data.CCP_LRcontmin * 0.9;
				}
				else if (_Data.Statut_Fonctionnement_Continu==E_Valeur_Certifie_Justifiee_Defaut.Certifiee)
				{
					LRcontmin = _Data.LRcontmin;
					CCP_LRcontmin = _Data.CCP_LRcontmin;
				}
				else
				{
					throw new Exception("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2");
				}
			}
			else
			{
				 // Non-modulating units get no continuous part-load range.
				 LRcontmin = 1;
				 CCP_LRcontmin = 1;
			}

			if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Defaut)
			{
				Taux = 0.02;
			}
			else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Justifiee)
			{
				// Justified rates get a 10 % margin, e.g. 0.03 becomes 0.033.
				Taux = _Data.Taux * 1.1;
			}
			else if (_Data.Statut_Taux == E_Valeur_Certifie_Justifiee_Defaut.Certifiee)
			{
				Taux = _Data.Taux;
			}
			else
			{
				throw new Exception("La valeur prise par Statut_Taux est inconnue. Choisir entre 0, 1 ou 2");
			}

			ValPabs = new Double[3, 4];
			ValECS = new Double[3, 4];
			ValCOR = new Double[3, 4];
			// Transposes the 4×3 input tables into [upstream, downstream] order.
			for (int i = 0; i < 3; i++)
			{
				for (int j = 0; j < 4; j++)
				{
					ValECS[i, j] = _Data.ValECS[j ,i];
					ValPabs[i, j] = _Data.ValPabs[j ,i] * 1000;
					ValCOR[i,j] = _Data.ValCOR[j, i];
				}
			}

			// Ratios to the 45 °C column, used below to fill empty cells of the 19 °C row.
			Cnnav_cop_55_45 = 0.8;
			Cnnav_cop_65_45 = 0.6;
			Cnnav_cop_35_45 = 1.2;
			// Ratios to the 19 °C row, used to rebuild the 16 and 22 °C rows.
			Cnnam_cop_16_19 = 0.9;
			Cnnam_cop_22_19 = 1.1;

			Cnnav_Pabs_55_45 = 0.9;
			Cnnav_Pabs_65_45 = 0.8;
			Cnnav_Pabs_35_45 = 1.1;
			Cnnam_Pabs_16_19 = 0.95;
			Cnnam_Pabs_22_19 = 1.05;

			Val_T_amont_16 = 16;
			Val_T_amont_19 = 19;
			Val_T_amont_22 = 22;
			Val_T_aval_35 = 35;
			Val_T_aval_45 = 45;
			Val_T_aval_55 = 55;
			Val_T_aval_65 = 65;

			// Cells coded 2 lose 10 % of their COP; every other code leaves the cell unchanged.
			if (_Data.Statut_donnees == E_Existe_Valeur_Certifiee.Si_Non)
			{
				for (int i = 1; i < 4; i++)
				{
					for (int j = 1; j < 5; j++)
					{
						if (ValCOR[i - 1, j - 1] == 1)
						{
							ValECS[i - 1, j - 1] = ValECS[i - 1, j - 1];
						}
						else if (ValCOR[i - 1, j - 1] == 2)
						{
							ValECS[i - 1, j - 1] = 0.9 * ValECS[i - 1, j - 1];
						}
					}
				}
			}
			// Certified case: every cell is cleared, and only the pivot [19 °C, 45 °C] is set; the
			// rest is rebuilt from it below.
			if (_Data.Statut_donnees == E_Existe_Valeur_Certifiee.Tout_ou_partie)
			{
				for (int i = 1; i < 4; i++)
				{
					for (int j = 1; j < 5; j++)
					{
						ValECS[i - 1, j - 1] = 0;
						ValPabs[i - 1, j - 1] = 0;
					}
				}

				if (_Data.Statut_val_pivot == E_Valeur_Declaree_Defaut.Declaree)
				{
					// Example: a declared 4.5 gives min(3.6, 3.7) = 3.6, while 5 gives 3.7.
					double valECS = Math.Min(0.8 * _Data.ValECS_pivot, 3.7);
					ValECS[1, 1] = valECS;
				}
				else if (_Data.Statut_val_pivot == E_Valeur_Declaree_Defaut.RegleDeClasse)
				{
					// Class rule gives 0.8 × 3.7 = 2.96; any other status leaves the pivot COP at
					// 0, so every derived COP is 0.
					double ValECS_min = 0.8 * 3.7;
					ValECS[1, 1] = ValECS_min;
				}
				ValPabs[1,1] = _Data.ValPabs_pivot * 1000;
			}
			// Only zero cells of the 19 °C row are filled, e.g. a pivot COP of 3 gives 3.6, 2.4
			// and 1.8 at 35, 55 and 65 °C.
			if (ValECS[1, 0] == 0) ValECS[1, 0] = ValECS[1, 1] * Cnnav_cop_35_45;
			if (ValECS[1, 2] == 0) ValECS[1, 2] = ValECS[1, 1] * Cnnav_cop_55_45;
			if (ValECS[1, 3] == 0) ValECS[1, 3] = ValECS[1, 1] * Cnnav_cop_65_45;
			if (ValPabs[1, 0] == 0) ValPabs[1, 0] = ValPabs[1, 1] * Cnnav_Pabs_35_45;
			if (ValPabs[1, 2] == 0) ValPabs[1, 2] = ValPabs[1, 1] * Cnnav_Pabs_55_45;
			if (ValPabs[1, 3] == 0) ValPabs[1, 3] = ValPabs[1, 1] * Cnnav_Pabs_65_45;

			// The 16 and 22 °C rows are always recomputed from the 19 °C row, replacing the
			// transposed input, e.g. COP 3 becomes 2.7 and 3.3.
			for (int j = 1; j < 5; j++)
			{
				ValECS[0, j - 1] = ValECS[1, j - 1] * Cnnam_cop_16_19;
				ValECS[2, j - 1] = ValECS[1, j - 1] * Cnnam_cop_22_19;
				ValPabs[0, j - 1] = ValPabs[1, j - 1] * Cnnam_Pabs_16_19;
				ValPabs[2, j - 1] = ValPabs[1, j - 1] * Cnnam_Pabs_22_19;
			}
			Pmax = ValPabs[1, 1] * ValECS[1, 1];
			// Example: Taux 0.02 and pivot absorbed power 2000 give m_Paux = 40.
			m_Paux = Taux * ValPabs[1, 1];
		}

		#endregion

		#region METHODES

		/// <summary>
		/// Works per unit: the request is divided by Rdim and every output is multiplied back by
		/// Rdim; the return value equals Q_fou.
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			calcul_prechauffage(aQreq, aTheta_aval);

			double b = aQreq / _Data.Rdim;

			calcul_PAC(b, aTheta_aval);

			// Theta_Ext keeps the heat pump result. Theta_Int stops it when either temperature is
			// out of range, Theta_Int_Ou_Ext only when both are, and any other value keeps it.
			// When stopped, the whole per-unit request goes to aQrest.
			if (_Data.Lim_Theta == E_Lim_T.Theta_Ext)
			{
				m_Pfou_LR = m_Pfou_LR;
				aQrest = b - m_Pfou_LR;
				Phi_Rejet = Math.Min(0, m_Pabs_LR - m_Pfou_LR) * _Data.Rdim;
			}
			else if ((_Data.Lim_Theta == E_Lim_T.Theta_Int) &&
			         ((T_amont < _Data.Theta_min_am) || (T_aval > _Data.Theta_max_av)))
			{
				m_Pfou_LR = 0;
				aQrest = b;
				Phi_Rejet = 0;
			}
			else if ((_Data.Lim_Theta == E_Lim_T.Theta_Int_Ou_Ext) && (T_amont < _Data.Theta_min_am) &&
			         (T_aval > _Data.Theta_max_av))
			{
				m_Pfou_LR = 0;
				aQrest = b;
				Phi_Rejet = 0;
			}
			else
			{
				m_Pfou_LR = m_Pfou_LR;
				aQrest = b - m_Pfou_LR;
				Phi_Rejet = Math.Min(0, m_Pabs_LR - m_Pfou_LR) * _Data.Rdim;
			}
			// m_COP_LR is 0 when calcul_PAC found no absorbed or no delivered power, so
			// consumption is set to 0 instead of dividing.
			if (m_COP_LR == 0)
			{
				Q_cons = 0;
				Q_Cef_Ecs[E_Id_En_Gen.ELECTRICITE] = 0;
			}
			else
			{
				Q_cons = (m_Pfou_LR / m_COP_LR) * _Data.Rdim;
				Q_Cef_Ecs[E_Id_En_Gen.ELECTRICITE] = (m_Pfou_LR * _Data.Rdim / m_COP_LR);
			}
			Q_fou = m_Pfou_LR * _Data.Rdim;
			Qrest = aQrest * _Data.Rdim;

			return (m_Pfou_LR) * _Data.Rdim;
		}

		#endregion

		#region calcul

		private void calcul_prechauffage(double aQreq, double aTheta_aval)
		{
		}

		/// <summary>
		/// Fills the per-unit m_ fields and the public interpolation results from the request,
		/// Theta_amont and the downstream temperature; a zero request resets them instead.
		/// </summary>
		private void calcul_PAC(double lQreq, double aTheta_aval)
		{
			if (lQreq != 0)
			{
				//////////////////////////////
				//////  Etat de fonctionnement du système
				//////////////////////////////
				T_amont = Theta_amont;
				T_aval = aTheta_aval;

				// Outside 16–22 °C both indices point to the edge row, and the weight becomes 0
				// below 16 or 1 above 22, so the edge value is held. Exactly 16 falls in the 16–19
				// bracket with weight 0.
				if (T_amont < Val_T_amont_16)
				{
					i_T_am_1 = 1;
					i_T_am_2 = 1;
					T_am_1 = T_amont;
					T_am_2 = Val_T_amont_16;
				}
				else if (T_amont <= Val_T_amont_19)
				{
					i_T_am_1 = 1;
					i_T_am_2 = 2;
					T_am_1 = Val_T_amont_16;
					T_am_2 = Val_T_amont_19;
				}
				else if (T_amont <= Val_T_amont_22)
				{
					i_T_am_1 = 2;
					i_T_am_2 = 3;
					T_am_1 = Val_T_amont_19;
					T_am_2 = Val_T_amont_22;
				}
				else if (T_amont > Val_T_amont_22)
				{
					i_T_am_1 = 3;
					i_T_am_2 = 3;
					T_am_1 = Val_T_amont_22;
					T_am_2 = T_amont;
				}

				// Same bracketing over the four downstream columns, holding the 35 or 65 °C column
				// outside the grid.
				if (T_aval < Val_T_aval_35)
				{
					i_T_av_1 = 1;
					i_T_av_2 = 1;
					T_av_1 = T_aval;
					T_av_2 = Val_T_aval_35;
				}
				else if (T_aval <= Val_T_aval_45)
				{
					i_T_av_1 = 1;
					i_T_av_2 = 2;
					T_av_1 = Val_T_aval_35;
					T_av_2 = Val_T_aval_45;
				}
				else if (T_aval <= Val_T_aval_55)
				{
					i_T_av_1 = 2;
					i_T_av_2 = 3;
					T_av_1 = Val_T_aval_45;
					T_av_2 = Val_T_aval_55;
				}
				else if (T_aval <= Val_T_aval_65)
				{
					i_T_av_1 = 3;
					i_T_av_2 = 4;
					T_av_1 = Val_T_aval_55;
					T_av_2 = Val_T_aval_65;
				}
				else if (T_aval > Val_T_aval_65)
				{
					i_T_av_1 = 4;
					i_T_av_2 = 4;
					T_av_1 = Val_T_aval_65;
					T_av_2 = T_aval;
				}

				// Example: T_amont 17.5 and T_aval 50 give C_Tam = 1.5/3 = 0.5 and C_Tav = 5/10 =
				// 0.5, so each of the four surrounding cells weighs 0.25 in COP_pc.
				C_Tam = (T_amont - T_am_1) / (T_am_2 - T_am_1);
				C_Tav = (T_aval - T_av_1) / (T_av_2 - T_av_1);

				//////////////////////////////
				//////  Calcul de P_fou PAC non prise en compte des pertes thermiques & correction saisonnalité de la production d'ECS )
				//////////////////////////////
				COP_pc = ((1 - C_Tam) * (1 - C_Tav) * ValECS[i_T_am_1 - 1, i_T_av_1 - 1] +
				          C_Tam * (1 - C_Tav) * ValECS[i_T_am_2 - 1, i_T_av_1 - 1] +
				          C_Tav * (1 - C_Tam) * ValECS[i_T_am_1 - 1, i_T_av_2 - 1] +
				          C_Tam * C_Tav * ValECS[i_T_am_2 - 1, i_T_av_2 - 1]);

				// Absorbed power uses the same weights and cells as COP_pc.
				Pabs_pc = ((1 - C_Tam) * (1 - C_Tav) * ValPabs[i_T_am_1 - 1, i_T_av_1 - 1] +
				           C_Tam * (1 - C_Tav) * ValPabs[i_T_am_2 - 1, i_T_av_1 - 1] +
				           C_Tav * (1 - C_Tam) * ValPabs[i_T_am_1 - 1, i_T_av_2 - 1] +
				           C_Tam * C_Tav * ValPabs[i_T_am_2 - 1, i_T_av_2 - 1]);

				// Uncapped output; the load ratio below is measured against it even when P_fou_pc
				// is capped.
				P_fou_pc_brut = (Pabs_pc * COP_pc);

				// Splits days 1–364 into 7-day weeks, grouped into months of 4 or 5 weeks; day 365
				// matches nothing and leaves mois and semaine at 0. Example: day 100 lies in
				// 99–105, giving mois 4, semaine 2.
				Int32[,][] listejours = new Int32[12, 5][];
				Int32 mois = 0;
				Int32 semaine = 0;
				listejours[0, 0] = new Int32[] {1, 7};
				listejours[0, 1] = new Int32[] {8, 14};
				listejours[0, 2] = new Int32[] {15, 21};
				listejours[0, 3] = new Int32[] {22, 28};
				listejours[1, 0] = new Int32[] {29, 35};
				listejours[1, 1] = new Int32[] {36, 42};
				listejours[1, 2] = new Int32[] {43, 49};
				listejours[1, 3] = new Int32[] {50, 56};
				listejours[2, 0] = new Int32[] {57, 63};
				listejours[2, 1] = new Int32[] {64, 70};
				listejours[2, 2] = new Int32[] {71, 77};
				listejours[2, 3] = new Int32[] {78, 84};
				listejours[2, 4] = new Int32[] {85, 91};
				listejours[3, 0] = new Int32[] {92, 98};
				listejours[3, 1] = new Int32[] {99, 105};
				listejours[3, 2] = new Int32[] {106, 112};
				listejours[3, 3] = new Int32[] {113, 119};
				listejours[4, 0] = new Int32[] {120, 126};
				listejours[4, 1] = new Int32[] {127, 133};
				listejours[4, 2] = new Int32[] {134, 140};
				listejours[4, 3] = new Int32[] {141, 147};
				listejours[4, 4] = new Int32[] {148, 154};
				listejours[5, 0] = new Int32[] {155, 161};
				listejours[5, 1] = new Int32[] {162, 168};
				listejours[5, 2] = new Int32[] {169, 175};
				listejours[5, 3] = new Int32[] {176, 182};
				listejours[6, 0] = new Int32[] {183, 189};
				listejours[6, 1] = new Int32[] {190, 196};
				listejours[6, 2] = new Int32[] {197, 203};
				listejours[6, 3] = new Int32[] {204, 210};
				listejours[7, 0] = new Int32[] {211, 217};
				listejours[7, 1] = new Int32[] {218, 224};
				listejours[7, 2] = new Int32[] {225, 231};
				listejours[7, 3] = new Int32[] {232, 238};
				listejours[7, 4] = new Int32[] {239, 245};
				listejours[8, 0] = new Int32[] {246, 252};
				listejours[8, 1] = new Int32[] {253, 259};
				listejours[8, 2] = new Int32[] {260, 266};
				listejours[8, 3] = new Int32[] {267, 273};
				listejours[9, 0] = new Int32[] {274, 280};
				listejours[9, 1] = new Int32[] {281, 287};
				listejours[9, 2] = new Int32[] {288, 294};
				listejours[9, 3] = new Int32[] {295, 301};
				listejours[10, 0] = new Int32[] {302, 308};
				listejours[10, 1] = new Int32[] {309, 315};
				listejours[10, 2] = new Int32[] {316, 322};
				listejours[10, 3] = new Int32[] {323, 329};
				listejours[10, 4] = new Int32[] {330, 336};
				listejours[11, 0] = new Int32[] {337, 343};
				listejours[11, 1] = new Int32[] {344, 350};
				listejours[11, 2] = new Int32[] {351, 357};
				listejours[11, 3] = new Int32[] {358, 364};

				for (int i = 0; i < 12; i++)
				{
					for (int j = 0; j < 5; j++)
					{
						if (listejours[i, j] != null)
						{
							if ((jour_annee.Valeur >= listejours[i, j][0]) && (jour_annee.Valeur <= listejours[i, j][1]))
							{
								mois = i + 1;
								semaine = j + 1;
							}
						}
					}
				}
				// A weekly correction of 0 for this month and week leaves the output uncapped.
				// Otherwise, and for upstream data of any other type, the output is limited to the
				// source's maximum deliverable power divided by Rdim.
				if ((Source_Amont.Data is T5_BELDAVIO_PACF7_Source_Amont_Data &&
				     ((T5_BELDAVIO_PACF7_Source_Amont_Data)Source_Amont.Data).ballon_ECS_EG
				     .f_cor_sem[2, mois, semaine].Equals(0)) ||
				    (Source_Amont.Data is T5_SELRAREL_ERS_Data &&
				     ((T5_SELRAREL_ERS_Data)Source_Amont.Data).ecs.f_cor_sem[2, mois, semaine].Equals(0)))
				{
					P_fou_pc = (Pabs_pc * COP_pc);
				}
				else
				{
					P_fou_pc = Math.Min(Pabs_pc * COP_pc, Source_Amont.Calcul_Puissance_Fournie_Maximale(1, 3,
						RT_Types_Fonctionnements_Generateur.Ec_Par_Chau_Ponderation) / _Data.Rdim);
				}

				// Full-load compressor power is taken as the whole interpolated absorbed power.
				m_Pcomp_pc = Pabs_pc;

				//////////////////////////////
				//////  Module PAC
				//////////////////////////////
				m_Pfou_LR = Math.Min(lQreq, P_fou_pc);

				///// Calcul du LR = Q_fou/sum(Q_fou_ref)
				if (P_fou_pc_brut == 0)
					m_LR = 0;
				else
					m_LR = m_Pfou_LR / P_fou_pc_brut;

				/// Puissance absorbée du compresseur à puissance de chauffage réduite (kW) : Pabs_LR
				double Rap_ref_contmin = m_LR / LRcontmin;
				// Equals COP_pc, since P_fou_pc_brut is Pabs_pc × COP_pc and m_Pcomp_pc is
				// Pabs_pc.
				double Rap_ref_brut = P_fou_pc_brut / m_Pcomp_pc;
				// With LRcontmin and CCP_LRcontmin at 1 this is Pabs_pc/(Pabs_pc − m_Paux), e.g.
				// 2000/(2000 − 40) ≈ 1.02.
				double Rap_conrefmin_brut = (LRcontmin * m_Pcomp_pc * CCP_LRcontmin) / (LRcontmin * Pabs_pc - CCP_LRcontmin * m_Paux);

				// The COP factor moves linearly from Rap_conrefmin_brut at LRcontmin to 1 at full
				// load. In Base mode LRcontmin is 1, so this branch runs only when m_LR reaches 1.
				if (m_LR >= LRcontmin)
				{
					// calcul du COP à plaine puissance (kW/kW) : COP_LR_net
					if (LRcontmin < 1)
						m_COP_LR_net = Rap_ref_brut * (1 + (Rap_conrefmin_brut - 1) * ((1 - m_LR) / (1 - LRcontmin)));
					else
						m_COP_LR_net = Rap_ref_brut * Rap_conrefmin_brut;

					m_Pcomp_LR = m_Pfou_LR / m_COP_LR_net;
					m_Pcompma = 0;
				}
				else
				{
					// Below the minimum, compressor power at LRcontmin is scaled down in
					// proportion to m_LR/LRcontmin.
					if (Rap_ref_brut == 0)
						m_Pcomp_LRcontmin = 0;
					else
						m_Pcomp_LRcontmin = P_fou_pc_brut * LRcontmin / (Rap_ref_brut * Rap_conrefmin_brut);

					m_Pcomp_LR = m_Pcomp_LRcontmin * (1 - (LRcontmin - m_LR) / LRcontmin);

					// Cycling penalty r(1 − r) × Deq/Dfou0, with r = m_LR/LRcontmin. It is zero at
					// r 0 and 1 and largest at 0.5, where it is 0.5 × 0.25/26 ≈ 0.0048 of
					// m_Pcomp_LRcontmin.
					m_Pcompma = m_Pcomp_LRcontmin * Deq * Rap_ref_contmin * (1 - Rap_ref_contmin) / Dfou0;
				}
				// Auxiliary power is added whenever the request is nonzero, however small the
				// load.
				m_Pabs_LR = m_Pcomp_LR + m_Paux + m_Pcompma;
				m_COP_LR = m_Pabs_LR == 0 ? 0 : m_Pfou_LR / m_Pabs_LR;
				C_pompe = _Data.Ppompe;

				// The load ratio is reported only when some capped output exists.
				if (P_fou_pc != 0)
					Taux_Charge = m_LR;
				else
					Taux_Charge = 0;
				// Condenser outlet temperature is reported as a fixed 55 °C.
				T_s_cond = 55;

			}
			else
			{
				// Zero request: outputs are cleared and m_COP_LR is set to 1, so Run_Ecs does not
				// divide by zero.
				T_depart = 0;
				T_amont = 0;
				T_aval = 0;
				C_Tam = 0;
				C_Tav = 0;
				m_COP_LR = 1;
				m_Pfou_LR = 0;
				P_fou_pc = 0;
				C_pompe = 0;
				Taux_Charge = 0;
			}
		}

		#endregion

		#region EVENTS Catcher

		public void Init_OnNewHour(object sender, EventArgs e)
		{
		}
		
		public void Termine(object sender, EventArgs e)
		{
		}
		#endregion



	}
}
