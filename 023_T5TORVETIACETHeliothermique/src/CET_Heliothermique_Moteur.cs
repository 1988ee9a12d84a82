/*
 * Computes, for each call from the host, the hot-water heat delivered by a heat pump whose
 * upstream temperature is raised by sky exchange and solar irradiance. It is exported through MEF
 * with metadata naming its data type. The host assigns Data and the injected calendar and climate
 * outputs, sets Isr_star, and calls Initialise (in the other part of this class) before Run_Ecs.
 * Run_Ecs estimates Theta_amont and interpolates COP and absorbed power bilinearly from the
 * Initialise tables. It then limits the result by demand, the monthly hour window and a −7 °C
 * cutoff, adds Paux to the electric power, and publishes the results in the interface properties.
 */
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
using System;
using System.ComponentModel.Composition;

namespace T5_TORVETIA_CET_Heliothermique
{
	[Export(typeof(IMoteur_Generateur_Extension))]
	[ExportMetadata("DataType", "T5_TORVETIA_CET_Heliothermique.CET_Heliothermique_Data")]
	public partial class CET_Heliothermique_Moteur : IMoteur_Boucle_Solaire, IMoteur_Service_ECS, IMoteur_Generateur_Thermodynamique, IMoteur_Generateur_Extension
	{
		/// <summary>
		/// Caps the COP that Initialise derives when performances are only declared.
		/// </summary>
		public const double COP_util_max = 2.5;
		/// <summary>
		/// Auxiliary power in watts. It is zero until Initialise runs.
		/// </summary>
		private double Paux;

		public CET_Heliothermique_Moteur()
		{
			// Created here so that Run_Ecs can store electricity consumption by energy type
			// without a null check.
			Q_Cef_Ecs = new RT_Consommations_Energies();
		}

		~CET_Heliothermique_Moteur()
		{
			Q_Cef_Ecs = null;
		}

		/// <summary>
		/// The host fills these outputs by attribute. Run_Ecs reads the Valeur of Heure_Legal,
		/// IMOIS, Hs, Te_ciel and Theta_ext.
		/// </summary>
		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.Heure_Legal)]
		public ISortieMoteur<int> Heure_Legal { get; set; }

		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
		public ISortieMoteur<RT_Mois> IMOIS { get; set; }

		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jsem)]
		public ISortieMoteur<RT_Jour> Jsem { get; set; }

		[RT_SortieCalendrier(RT_Types_SortiesCalendrier.Jour_Mois)]
		public ISortieMoteur<int> Jmois { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
		public ISortieMoteur<double> Theta_ext { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.Hs)]
		public ISortieMoteur<double> Hs { get; set; }

		[RT_SortieClimat(RT_Types_SortiesClimat.Temp_Ciel)]
		public ISortieMoteur<double> Te_ciel { get; set; }

		#region IMoteur_Source_Amont Membres

		public int[] Id_Mas { get; set; }

		public int Id_Ori { get; set; }

		/// <summary>
		/// Enters the upstream temperature with a weight of 0.02, added to the sky-radiation term.
		/// </summary>
		public double Isr_star { get; set; }

		public IMoteur_Masque_Collection Masque_Collection { get; set; }

		public double p_p { get; internal set; }

		public double p_sol { get; internal set; }

		#endregion

		#region IMoteur_Service_ECS Membres

		public int IdEcs_Seul { get; set; }
		public double Pn_Gen_Ecs { get; internal set; }
		public RT_Consommations_Energies Q_Cef_Ecs { get; internal set; }
		public double R_fonctecs { get; internal set; }

		/// <summary>
		/// Returns the delivered power lPvd, in the same unit as aQreq, which is compared with
		/// watts computed from the tables. All output properties are overwritten, and Initialise
		/// must have run or the table arrays are null.
		/// </summary>
		public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
			// Calcul des variables intermédiaires pour l'interpolation
			double lApportsolaireDirect;
			// The sky-radiation term applies only when Hs is below 0.01. For example, with Beta
			// 30°, Te_ciel −10 and Theta_ext 5, it is 5.5 × (−15) × 0.866 ≈ −71.4.
			if (Hs.Valeur < 0.01)
			{
				lApportsolaireDirect = 5.5 * (Te_ciel.Valeur - Theta_ext.Valeur) * Math.Max(Math.Cos(_Data.Beta * Math.PI / 180.0), 0.0);
			}
			else
			{
				lApportsolaireDirect = 0.0;
			}
			// Continuing the example with Isr_star 0: 0.02 × (−71.4) + 5 ≈ 3.57 °C.
			double lTheta_amont = 0.02 * (lApportsolaireDirect + 1.0 * Isr_star) + Theta_ext.Valeur; // Isr_star : Ensoleillement reçu sur un collecteur incliné

			Theta_amont = lTheta_amont;

			// Calcul des variables intermédiaires pour le génératateur
			double lPvd_max = aQreq / _Data.Rdim;

			double lCOP = interpolerDepuisMatriceAvalAmont(TableauPerformance, Theta_amont, aTheta_aval);
			// Absorbed kW × 1000 × COP gives the available thermal power in watts. For example,
			// 1.2 kW at COP 2.5 gives 3000 W.
			double lPvdDispo = interpolerDepuisMatriceAvalAmont(TableauPabs, Theta_amont, aTheta_aval) * 1000.0 * lCOP;

			double lPvd_Co_Th;

			int lMois = (int)IMOIS.Valeur;

			// Outside the inclusive monthly window, or at an upstream temperature of −7 °C (the
			// lowest axis value) or below, nothing is available.
			if (Heure_Legal.Valeur >= Debut_fonct[lMois] && Heure_Legal.Valeur <= Fin_fonct[lMois])
			{
				if (Theta_amont > -7.0)
				{
					lPvd_Co_Th = lPvdDispo;
				}
				else
				{
					lPvd_Co_Th = 0;
				}
			}
			else
			{
				lPvd_Co_Th = 0;
			}

			// Delivery is the smaller of demand and availability, so lTauxCharge is 1 when demand
			// meets or exceeds availability.
			double lPvdmaxUtil = Math.Min(lPvd_max, lPvd_Co_Th);

			// Calcul du taux de charge
			double lTauxCharge = lPvdmaxUtil / lPvdDispo;

			// Calcul des puissances électriques
			double lPvdDispo_transposition = lPvdDispo * 1.0;
			double lCOP_transposition = lCOP * 1.0;

			// The base term reduces to (Pdispo / COP) × lTauxCharge. The overload term peaks at a
			// load of 0.5. For example, with 3000 W at COP 3 and a load of 0.5: 500 + 1000 × 0.125
			// / 26 ≈ 504.8 W, plus Paux.
			double lPvel_base = (lPvdDispo_transposition / lCOP_transposition) * (1 - (1 - lTauxCharge) / 1);
			double lPvel_surcharge = (lPvdDispo_transposition / lCOP_transposition) * (0.5 * lTauxCharge * (1 - lTauxCharge)) / 26;
			double lPvel = lPvel_base + Paux + lPvel_surcharge;

			double lPmax = lPvdmaxUtil / lPvel;

			// Calcul de l'énergie consommée
			double lQ_cef = lPvel * _Data.Rdim;

			// Rdim is always 1, so these products equal the per-unit values.
			double lPvd = lPvdmaxUtil * _Data.Rdim;

			double lPhi_Rejet = Math.Min(0.0, lPvel - lPvdmaxUtil) * _Data.Rdim;

			// Calcul de la performance
			Q_Cef_Ecs[RT_Types_Energies.Electricite] = lQ_cef;
			// R_fonctecs holds this hour's load ratio.
			R_fonctecs = lTauxCharge;
			Phi_vc = 0.0;
			Q_cons = lQ_cef;
			Q_fou = lPvd;
			Qprelec = 0.0;
			Qrest = 0;
			Taux_Charge = lTauxCharge;
			Waux_Pro = 0.0;
			Phi_Rejet = lPhi_Rejet;
			// Nominal power is taken at the pivot cells [4,2]. For example, 1.2 kW × 2.5 × 1000 =
			// 3000 W.
			Pn_Gen_Ecs = TableauPabs[4,2] * TableauPerformance[4,2] * 1000.0;
			Pmax = lPvd;

			return lPvd;
		}

		/// <summary>
		/// Bilinear interpolation weights the four bracketing cells by the amont fraction C
		/// (columns) and the aval fraction C (rows). The weights sum to 1, so a point on a grid
		/// node returns that cell.
		/// </summary>
		private double interpolerDepuisMatriceAvalAmont(double[,] ipMatriceAvalAmont, double ipTheta_Amont, double ipTheta_Aval)
		{
			PointInterpolationTheta lPointInterpolationThetaAmont = new PointInterpolationTheta(TableauGenereValTempAmont, ipTheta_Amont);
			PointInterpolationTheta lPointInterpolationThetaAval = new PointInterpolationTheta(TableauGenereValTempAval, ipTheta_Aval);
			return ((1.0 - lPointInterpolationThetaAmont.C) * (1.0 - lPointInterpolationThetaAval.C) * ipMatriceAvalAmont[lPointInterpolationThetaAval.I1, lPointInterpolationThetaAmont.I1]
				+ lPointInterpolationThetaAmont.C * (1.0 - lPointInterpolationThetaAval.C) * ipMatriceAvalAmont[lPointInterpolationThetaAval.I1, lPointInterpolationThetaAmont.I2]
				+ lPointInterpolationThetaAval.C * (1.0 - lPointInterpolationThetaAmont.C) * ipMatriceAvalAmont[lPointInterpolationThetaAval.I2, lPointInterpolationThetaAmont.I1]
				+ lPointInterpolationThetaAmont.C * lPointInterpolationThetaAval.C * ipMatriceAvalAmont[lPointInterpolationThetaAval.I2, lPointInterpolationThetaAmont.I2]);
		}

		internal class PointInterpolationTheta
		{
			/// <summary>
			/// Below the first axis value, Theta1 equals ThetaH, so C = 0 and index 0 is used.
			/// Above the last value, Theta2 equals ThetaH, so C = 1 and the last index is used,
			/// which clamps instead of extrapolating. For example, amont 3.57 falls between 2 and
			/// 7, giving I1 = 1, I2 = 2 and C = 1.57 / 5 ≈ 0.314.
			/// </summary>
			public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
			{
				ThetaH = ipThetaH;
				if (ipThetaH < ipTableauValTheta[0])
				{
					I1 = 0;
					I2 = 0;
					Theta1 = ThetaH;
					Theta2 = ipTableauValTheta[0];
				}
				else if (ipThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
				{
					I1 = ipTableauValTheta.Length - 1;
					I2 = ipTableauValTheta.Length - 1;
					Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
					Theta2 = ipThetaH;
				}
				else
				{
					// The loop stops at the first axis value at or above ThetaH. A value equal to
					// the first element therefore gives I1 = 0 and C = 0.
					for (int i = 1; i < ipTableauValTheta.Length; i++)
					{
						if (ipThetaH <= ipTableauValTheta[i])
						{
							I1 = i - 1;
							I2 = i;
							Theta1 = ipTableauValTheta[I1];
							Theta2 = ipTableauValTheta[I2];
							break;
						}
					}
				}
			}

			public double C
			{
				get { return (ThetaH - Theta1) / (Theta2 - Theta1); }
			}

			public double ThetaH { get; private set; }

			public int I1 { get; private set; }

			public double Theta1 { get; private set; }

			public int I2 { get; private set; }

			public double Theta2 { get; private set; }
		}

		#endregion

		#region IMoteur_Generateur_Thermodynamique Membres

		public NORBEMEX_Data_Generateur Data
		{
			get { return _Data; }
			// The reference cast throws if the host assigns a data object of another type.
			set { this._Data = (CET_Heliothermique_Data)value; }
		}

		public RT_Types_Energies Id_En_Gen
		{
			get { return RT_Types_Energies.Electricite; }
		}

		public double Phi_vc { get; internal set; }

		public double Pmax { get; internal set; }

		public double Q_cons { get; internal set; }

		public double Q_fou { get; internal set; }

		public double Theta_amb { get; set; }

		public double Waux_Pro { get; internal set; }

		public double Phi_Rejet { get; internal set; }

		#endregion

		#region IMoteur_Source_Amont Membres

		public IMoteur_Source_Amont Source_Amont { get; set; }

		/// <summary>
		/// Run_Ecs overwrites this on each call with its own estimate, so any value set beforehand
		/// is lost.
		/// </summary>
		public double Theta_amont { get; set; }

		public double Waux_Am { get; set; }
		#endregion


		#region IMoteur_Generateur_Thermodynamique Membres

		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			get { return RT_Types_Fonctionnements_Generateur.ECS; }
		}

		public double Qprelec { get; internal set; }

		public double Qrest { get; internal set; }

		public double Taux_Charge { get; internal set; }

		#endregion
	}
}
