/*
 * Computes, once per simulated hour, a hot-discomfort assessment for one group. It derives a
 * threshold temperature from the hour's m_theta_ii_fr value and Climat.Theta_rm_J, turns the
 * excess of theta_op over that threshold into a PPD value, and updates occupancy-weighted
 * indicators. The caller sets theta_op, and optionally DTheta_Op_Corr_Sys, before Run. Run chains
 * the steps in a fixed order because each step reads fields written by the one before. The
 * threshold rule is chosen once in the constructor from cat_amb, through the
 * Calcul_Inconfort_chaud delegate.
 */
using System;
namespace RE2020.Core.Engine
{
	internal class COMETH_Calcul_Confort_Dete : COMETH_Objet
	{
		public delegate void D_OnNewCat_amb();
		private double[] m_theta_ii_ch;
		private double[] m_theta_ii_fr;
		private double[] m_Iocc;
		private double m_delta_PPD;
		private double m_theta_op_inc_max_c1;
		private double m_theta_op_inc_max_c2;
		private double m_theta_op_inc_max_c3;
		private RT_Usage m_Usage;
		private const int delta_theta_op_inc_c1 = 2;
		private const int delta_theta_op_inc_c2 = 3;
		private const int delta_theta_op_inc_c3 = 4;
		private const int delta_theta_op_min_max = 2;
		private const int Met = 1;
		private const double clo = 0.5;
		public double Ppd { get; internal set; }
		internal double Theta_op_conf_ch { get; private set; }
		internal double Theta_op_conf_ch_corr { get; private set; }
		private double PMV_theta_op { get; set; }
		public double theta_op { internal get; set; }
		/// <summary>
		/// PMV at the corrected threshold. The PPD formula in CalculPPD gives about 0.100 for it,
		/// so Ppd does not jump when theta_op crosses the threshold.
		/// </summary>
		private double PMV_Theta_op_conf_ch_corr = 0.4892;
		private double DeltaPMV = 0.4014;
		public double DTheta_Op_Corr_Sys { get; set; }
		/// <summary>
		/// Zero for groups that are not climatised. Otherwise it is how far the threshold left by
		/// the last Run lies above this hour's m_theta_ii_fr, floored at 0.
		/// </summary>
		public double Delta_Theta_Conf_Adap
		{
			get
			{
				if (Is_Groupe_Climatise == false)
				{
					return 0;
				}
				else
				{
					return Math.Max(0, Theta_op_conf_ch - m_theta_ii_fr[this.Cadenceur.T_Simul.Valeur]);
				}
			}
		}
		public double cat_amb { get; private set; }
		public double DiesHoraire { get; private set; }
		public double DH { get; private set; }
		public int Nb_h_inconf { get; private set; }
		public int Nb_h_inconf_1 { get; private set; }
		public int Nb_h_inconf_2 { get; private set; }
		public bool Is_Groupe_Climatise { get; private set; }
		public D_OnNewCat_amb Calcul_Inconfort_chaud;
		public COMETH_Calcul_Confort_Dete(NORBEMEX_Groupe aGroupe, RT_Usage aUsage)
		{
			Initialisation();
			// DTheta_Op_Corr_Sys is cleared at every new hour, so any correction must be set after
			// that event and before Run.
			Cadenceur.OnNewHour += Groupe_init_heure_en_cours;
			m_theta_ii_fr = aGroupe.Temp_Cons_Fr;
			m_theta_ii_ch = aGroupe.Temp_Cons_Ch;
			m_Iocc = aGroupe.Ind_occ;
			DiesHoraire = 0;
			DH = 0;
			Nb_h_inconf = 0;
			Nb_h_inconf_1 = 0;
			Nb_h_inconf_2 = 0;
			cat_amb = aGroupe.ISaison.cat_amb;
			m_Usage = aUsage;
			Is_Groupe_Climatise = aGroupe.Is_Climatise;
			// Run needs cat_amb to be 1, 2 or 3. For any other value the delegate is null.
			if (cat_amb == 1)
			{
				Calcul_Inconfort_chaud = Calcul_Inconfort_chaud_CatAmb1;
			}
			else if (cat_amb == 2)
			{
				Calcul_Inconfort_chaud = Calcul_Inconfort_chaud_CatAmb2;
			}
			else if (cat_amb == 3)
			{
				Calcul_Inconfort_chaud = Calcul_Inconfort_chaud_CatAmb3;
			}
			else
			{
				Calcul_Inconfort_chaud = null;
			}
		}
		private void Groupe_init_heure_en_cours(object sender, EventArgs e)
		{
			DTheta_Op_Corr_Sys = 0;
		}
		/// <summary>
		/// The ceiling feeds the threshold, and the threshold plus DTheta_Op_Corr_Sys gives the
		/// corrected threshold. CalculPPD and both indicator steps compare theta_op with that
		/// corrected threshold.
		/// </summary>
		public void Run()
		{
			Calcul_seuil_temp_op_inc_max();
			Calcul_Inconfort_chaud();
			CalCulCorrectionThetaOpConfChCorr();
			CalculPPD();
			CalculIndicateur();
			CalculIndicateursPedagogiques();
		}
		public void Initialisation()
		{
		}
		/// <summary>
		/// Ceilings never fall below m_theta_ii_fr. Example: Theta_rm_J 15 gives 0.33*15+18.8+2 =
		/// 25.75 for c1, 26.75 for c2 and 27.75 for c3. With m_theta_ii_fr at 26, c1 becomes 26.
		/// </summary>
		private void Calcul_seuil_temp_op_inc_max()
		{
			var lPlageHoraire = Cadenceur.T_Simul.Valeur;
			m_theta_op_inc_max_c1 = Math.Max(m_theta_ii_fr[lPlageHoraire], 0.33 * Climat.Theta_rm_J + 18.8 + delta_theta_op_min_max);
			m_theta_op_inc_max_c2 = Math.Max(m_theta_ii_fr[lPlageHoraire], 0.33 * Climat.Theta_rm_J + 18.8 + delta_theta_op_min_max + 1);
			m_theta_op_inc_max_c3 = Math.Max(m_theta_ii_fr[lPlageHoraire], 0.33 * Climat.Theta_rm_J + 18.8 + delta_theta_op_min_max + 2);
		}
		/// <summary>
		/// The three listed usages get the +2 allowance only between 7 and 22 h legal time, and at
		/// night the threshold equals m_theta_ii_fr. Other usages get the allowance at every hour.
		/// </summary>
		private void Calcul_Inconfort_chaud_CatAmb1()
		{
			var lPlageHoraire = this.Cadenceur.T_Simul.Valeur;
			if ((m_Usage == RT_Usage.Maison_individuelle) || (m_Usage == RT_Usage.Residentiel_collectif) || (m_Usage == RT_Usage.Residence_Medicalisee))
			{
				if (this.Cadenceur.Heure_Legal.Valeur > 6 && this.Cadenceur.Heure_Legal.Valeur <= 22)
				{
					Theta_op_conf_ch = Math.Min(m_theta_ii_fr[lPlageHoraire] + delta_theta_op_inc_c1, m_theta_op_inc_max_c1);
				}
				else
				{
					Theta_op_conf_ch = m_theta_ii_fr[lPlageHoraire];
				}
			}
			else
			{
				Theta_op_conf_ch = Math.Min(m_theta_ii_fr[lPlageHoraire] + delta_theta_op_inc_c1, m_theta_op_inc_max_c1);
			}
		}
		private void Calcul_Inconfort_chaud_CatAmb2()
		{
			var lPlageHoraire = this.Cadenceur.T_Simul.Valeur;
			Theta_op_conf_ch = Math.Min(m_theta_ii_fr[lPlageHoraire] + delta_theta_op_inc_c2, m_theta_op_inc_max_c2);
		}
		private void Calcul_Inconfort_chaud_CatAmb3()
		{
			var lPlageHoraire = this.Cadenceur.T_Simul.Valeur;
			if (this.Cadenceur.Heure_Legal.Valeur > 6 && this.Cadenceur.Heure_Legal.Valeur <= 22)
			{
				Theta_op_conf_ch = Math.Min(m_theta_ii_fr[lPlageHoraire] + delta_theta_op_inc_c3, m_theta_op_inc_max_c3);
			}
			else
			{
				Theta_op_conf_ch = m_theta_ii_fr[lPlageHoraire];
			}
		}
		private void CalCulCorrectionThetaOpConfChCorr()
		{
			Theta_op_conf_ch_corr = Theta_op_conf_ch + DTheta_Op_Corr_Sys;
		}
		private void CalculPPD()
		{
			// At or below the threshold, Ppd is the 0.1 floor. Above it, PMV grows linearly and
			// goes through the standard PPD formula. Example: 1 degree above gives PMV 0.8906, Ppd
			// about 0.2175 and m_delta_PPD about 0.1175.
			if (theta_op <= Theta_op_conf_ch_corr)
			{
				Ppd = 0.100;
				m_delta_PPD = 0;
			}
			else
			{
				var lDeltaPMV = DeltaPMV * (theta_op - Theta_op_conf_ch_corr);
				PMV_theta_op = PMV_Theta_op_conf_ch_corr + lDeltaPMV;
				Ppd = ((100 - 95 * Math.Exp(-0.03353 * Math.Pow(PMV_theta_op, 4) - 0.2179 * Math.Pow(PMV_theta_op, 2))) / 100);
				m_delta_PPD = Ppd - 0.1;
			}
		}
		private void CalculIndicateur()
		{
			if (m_delta_PPD * m_Iocc[Cadenceur.T_Simul.Valeur] > 0.9)
				System.Diagnostics.Debugger.Break();
			// The indicators are written only when Climat.Is_Conf_Adapt is true; otherwise they
			// keep their previous values. Example for DH: theta_op 28, threshold 26 and occupancy
			// 1 give 2.
			if (Climat.Is_Conf_Adapt == true)
			{
				DiesHoraire = m_delta_PPD * m_Iocc[this.Cadenceur.T_Simul.Valeur];
				DH = Math.Max(0, theta_op - Theta_op_conf_ch_corr) * m_Iocc[this.Cadenceur.T_Simul.Valeur];
			}
		}
		private void CalculIndicateursPedagogiques()
		{
			// These are cumulative counts of occupied hours at least 0.1, 1 and 2 degrees above
			// the corrected threshold. An hour 1.5 degrees above increments only the first two.
			if (Climat.Is_Conf_Adapt == true && m_Iocc[this.Cadenceur.T_Simul.Valeur] > 0)
			{
				var lseuil_indic_neut_pedago = 0.1;
				if (theta_op >= (Theta_op_conf_ch_corr + lseuil_indic_neut_pedago))
				{
					Nb_h_inconf += 1;
				}
				if (theta_op >= (Theta_op_conf_ch_corr + 1))
				{
					Nb_h_inconf_1 += 1;
				}
				if (theta_op >= (Theta_op_conf_ch_corr + 2))
				{
					Nb_h_inconf_2 += 1;
				}
			}
		}
	}
}
