/*
 * Each hour, Run computes two ratios between 0 and 1, Rprot and Rouv_eff, from a regulation
 * temperature m_Theta_regul and thresholds that depend on a season indicator. The rule behind each
 * ratio is fixed at construction by two delegates chosen from the source's Is_Protected and
 * Is_Surventilated flags. Several rules use hysteresis, so the previous hour's values are kept in
 * the *_h_1 fields and shifted at the end of Run. Groupe_Collection must be set before Run. Each
 * threshold array needs at least three entries.
 */
using System;
using System.Collections.Generic;
using RE2020.Core.Exceptions;
namespace RE2020.Core.Engine
{
	internal class COMETH_Ges_Reg_Espace_Tampon_Solarise : COMETH_Objet
	{
		protected IList<IMoteur_Groupe> m_Groupe_Collection;
		private double m_Partouv_inocc;
		private bool m_Protet_ext;
		private double[] m_Theta_i_pm_limb;
		private double[] m_Theta_i_pm_limh;
		private double[] m_Thetaet_ouv1;
		private double[] m_Thetaet_ouv2;
		private double[] m_Thetaet_fer1;
		private double[] m_Thetaet_fer2;
		private double[] m_dTheta_ext_ouv;
		private double[] m_Theta_ext_seuil_ouv;
		protected bool m_Is_Surventilated;
		protected bool m_Is_Protected;
		protected double m_Vventc_lim;
		private E_Saison m_Saison;
		private int m_Iheberge;
		/// <summary>
		/// 0 when only Aut_Fr_Pro groups exist, 2 when only Aut_Ch_Pro groups exist, 3 for both
		/// kinds and 1 for neither. It selects index 0, 1 or 2 of each threshold array, with 1 and
		/// 3 sharing index 1.
		/// </summary>
		private int m_Saison_Et;
		private double m_Aut_ouv;
		private double m_Rouv_eff;
		private double m_Rouv_eff_h_1;
		private double m_Rouv_req_h;
		private double m_Rouv_req_h_1;
		private double m_Rprot;
		private double m_Rprotet_inocc_h_1;
		private double m_Rprotet_inocc_Pas;
		private double m_Theta_i_pm_limb_Pas;
		private double m_Theta_i_pm_limh_Pas;
		private double m_Thetaet_ouv1_Pas;
		private double m_Thetaet_ouv2_Pas;
		private double m_Thetaet_fer1_Pas;
		private double m_Thetaet_fer2_Pas;
		private double m_dTheta_ext_ouv_Pas;
		private double m_Theta_ext_seuil_ouv_Pas;
		private delegate void D_Calcul_Rprot_Espace_Tampon();
		private delegate void D_Calcul_Surventilation_Naturelle();
		private D_Calcul_Rprot_Espace_Tampon Calcul_Rprot_Espace_Tampon;
		private D_Calcul_Surventilation_Naturelle Calcul_Surventilation_Naturelle;
		/// <summary>
		/// m_Theta_regul_h_1 is overwritten at the first Run. Because m_Rprot_h_1 starts at 1,
		/// Rprot starts at 1 if the first hour falls between the two protection limits.
		/// </summary>
		protected double m_Theta_regul_h_1 = 26;
		protected double m_Theta_regul = 20;
		private double m_Rprot_h_1 = 1.0;
		public COMETH_Ges_Reg_Espace_Tampon_Solarise(NORBEMEX_Ges_Reg_Espace_Tampon_Solarise aGes_Reg_Espace_Tampon_Solarise)
		{
			this.Copy(aGes_Reg_Espace_Tampon_Solarise);
			// The delegates chosen here fix both rules for the whole life of the object.
			if (aGes_Reg_Espace_Tampon_Solarise.Is_Protected)
			{
				Calcul_Rprot_Espace_Tampon = Calcul_Rprot_Espace_Tampon_Avec_Protection;
			}
			else
			{
				Calcul_Rprot_Espace_Tampon = Calcul_Rprot_Espace_Tampon_Sans_Protection;
			}
			if (aGes_Reg_Espace_Tampon_Solarise.Is_Surventilated)
			{
				Calcul_Surventilation_Naturelle = Calcul_Avec_Surventilation_Naturelle;
			}
			else
			{
				Calcul_Surventilation_Naturelle = Calcul_Sans_Surventilation_Naturelle;
			}
		}
		public IList<IMoteur_Groupe> Groupe_Collection
		{
			get
			{
				return m_Groupe_Collection;
			}
			set
			{
				m_Groupe_Collection = value;
			}
		}
		public double Partouv_inocc
		{
			get
			{
				return m_Partouv_inocc;
			}
			set
			{
				m_Partouv_inocc = value;
			}
		}
		public bool Protet_ext
		{
			get
			{
				return m_Protet_ext;
			}
			set
			{
				m_Protet_ext = value;
			}
		}
		public double[] Theta_i_pm_limb
		{
			get
			{
				return m_Theta_i_pm_limb;
			}
			set
			{
				m_Theta_i_pm_limb = value;
			}
		}
		public double[] Theta_i_pm_limh
		{
			get
			{
				return m_Theta_i_pm_limh;
			}
			set
			{
				m_Theta_i_pm_limh = value;
			}
		}
		public double[] Thetaet_ouv1
		{
			get
			{
				return m_Thetaet_ouv1;
			}
			set
			{
				m_Thetaet_ouv1 = value;
			}
		}
		public double[] Thetaet_ouv2
		{
			get
			{
				return m_Thetaet_ouv2;
			}
			set
			{
				m_Thetaet_ouv2 = value;
			}
		}
		public double[] Thetaet_fer1
		{
			get
			{
				return m_Thetaet_fer1;
			}
			set
			{
				m_Thetaet_fer1 = value;
			}
		}
		public double[] Thetaet_fer2
		{
			get
			{
				return m_Thetaet_fer2;
			}
			set
			{
				m_Thetaet_fer2 = value;
			}
		}
		public double[] dTheta_ext_ouv
		{
			get
			{
				return m_dTheta_ext_ouv;
			}
			set
			{
				m_dTheta_ext_ouv = value;
			}
		}
		public double[] Theta_ext_seuil_ouv
		{
			get
			{
				return m_Theta_ext_seuil_ouv;
			}
			set
			{
				m_Theta_ext_seuil_ouv = value;
			}
		}
		public double Vventc_lim
		{
			get
			{
				return m_Vventc_lim;
			}
			set
			{
				m_Vventc_lim = value;
			}
		}
		public E_Saison Saison
		{
			get
			{
				return m_Saison;
			}
			set
			{
				m_Saison = value;
			}
		}
		public int Iheberge
		{
			get
			{
				return m_Iheberge;
			}
			set
			{
				m_Iheberge = value;
			}
		}
		public bool Is_Surventilated
		{
			get
			{
				return m_Is_Surventilated;
			}
			set
			{
				m_Is_Surventilated = value;
			}
		}
		public bool Is_Protected
		{
			get
			{
				return m_Is_Protected;
			}
			set
			{
				m_Is_Protected = value;
			}
		}
		public double Rprot
		{
			get
			{
				return m_Rprot;
			}
		}
		public double Rouv_eff
		{
			get
			{
				return m_Rouv_eff;
			}
		}
		private void Copy(NORBEMEX_Ges_Reg_Espace_Tampon_Solarise aGes_Reg_Espace_Tampon_Solarise)
		{
			this.m_Protet_ext = aGes_Reg_Espace_Tampon_Solarise.Protet_ext;
			this.m_Theta_i_pm_limb = aGes_Reg_Espace_Tampon_Solarise.Theta_i_pm_limb;
			this.m_Theta_i_pm_limh = aGes_Reg_Espace_Tampon_Solarise.Theta_i_pm_limh;
			this.m_Thetaet_ouv1 = aGes_Reg_Espace_Tampon_Solarise.Thetaet_ouv1;
			this.m_Thetaet_ouv2 = aGes_Reg_Espace_Tampon_Solarise.Thetaet_ouv2;
			this.m_Thetaet_fer1 = aGes_Reg_Espace_Tampon_Solarise.Thetaet_fer1;
			this.m_Thetaet_fer2 = aGes_Reg_Espace_Tampon_Solarise.Thetaet_fer2;
			this.m_dTheta_ext_ouv = aGes_Reg_Espace_Tampon_Solarise.dTheta_ext_ouv;
			this.m_Theta_ext_seuil_ouv = aGes_Reg_Espace_Tampon_Solarise.Theta_ext_seuil_ouv;
			this.m_Vventc_lim = aGes_Reg_Espace_Tampon_Solarise.Vventc_lim;
		}
		private void Determination_Indicateurs_Saisons()
		{
			int lChaud_Groupe_Espace_Tampon = 0;
			int lFroid_Groupe_Espace_Tampon = 0;
			foreach (IMoteur_Groupe lGroupe_occ in m_Groupe_Collection)
			{
				if (lGroupe_occ.Aut_Ch_Pro)
				{
					lChaud_Groupe_Espace_Tampon++;
				}
				if (lGroupe_occ.Aut_Fr_Pro)
				{
					lFroid_Groupe_Espace_Tampon++;
				}
			}
			if (lChaud_Groupe_Espace_Tampon > 0 && lFroid_Groupe_Espace_Tampon > 0)
			{
				m_Saison_Et = 3;
			}
			else if (lChaud_Groupe_Espace_Tampon > 0 && lFroid_Groupe_Espace_Tampon == 0)
			{
				m_Saison_Et = 2;
			}
			else if (lChaud_Groupe_Espace_Tampon == 0 && lFroid_Groupe_Espace_Tampon > 0)
			{
				m_Saison_Et = 0;
			}
			else
			{
				m_Saison_Et = 1;
			}
		}
		/// <summary>
		/// Rprot is 0 when Etp_Paroi_Espace_Tampon is not positive, or when Protet_ext is set and
		/// Climat.Vent exceeds Vventc_lim. Otherwise it is 0 at or below the low limit, 1 at or
		/// above the high limit, and unchanged in between. Example: limits 22 and 26 with
		/// m_Theta_regul at 24 keep last hour's value.
		/// </summary>
		private void Calcul_Rprot_Espace_Tampon_Avec_Protection()
		{
			if (EnvironnementProcheDuProjet.Etp_Paroi_Espace_Tampon > 0.0)
			{
				if (!m_Protet_ext || Climat.Vent.Valeur <= m_Vventc_lim)
				{
					if (m_Theta_regul <= m_Theta_i_pm_limb_Pas)
					{
						m_Rprot = 0.0;
					}
					else if (m_Theta_regul >= m_Theta_i_pm_limh_Pas)
					{
						m_Rprot = 1.0;
					}
					else
					{
						m_Rprot = m_Rprot_h_1;
					}
				}
				else
				{
					m_Rprot = 0.0;
				}
			}
			else
			{
				m_Rprot = 0.0;
			}
		}
		private void Calcul_Rprot_Espace_Tampon_Sans_Protection()
		{
			m_Rprot = 0.0;
		}
		/// <summary>
		/// Opening is allowed only while Climat.Theta_ext lies between the threshold and
		/// m_Theta_regul minus the margin. Example: threshold 12, margin 2 and m_Theta_regul 25
		/// give 1 for Theta_ext 20 (12 ≤ 20 ≤ 23) and 0 for 24.
		/// </summary>
		private void Calcul_Auto_Surv()
		{
			if (m_Theta_ext_seuil_ouv_Pas <= Climat.Theta_ext.Valeur && Climat.Theta_ext.Valeur <= m_Theta_regul - m_dTheta_ext_ouv_Pas)
			{
				m_Aut_ouv = 1.0;
			}
			else
			{
				m_Aut_ouv = 0.0;
			}
		}
		/// <summary>
		/// Copies the season's entries into the *_Pas fields that the ratio rules read. An
		/// indicator outside 0 to 3 throws.
		/// </summary>
		private void Calcul_Parametre_Consigne_Surv_Nat_Espace_Tampon()
		{
			switch (m_Saison_Et)
			{
				case 0:
					m_Theta_i_pm_limb_Pas = m_Theta_i_pm_limb[0];
					m_Theta_i_pm_limh_Pas = m_Theta_i_pm_limh[0];
					m_Theta_ext_seuil_ouv_Pas = m_Theta_ext_seuil_ouv[0];
					m_dTheta_ext_ouv_Pas = m_dTheta_ext_ouv[0];
					m_Thetaet_ouv1_Pas = m_Thetaet_ouv1[0];
					m_Thetaet_ouv2_Pas = m_Thetaet_ouv2[0];
					m_Thetaet_fer1_Pas = m_Thetaet_fer1[0];
					m_Thetaet_fer2_Pas = m_Thetaet_fer2[0];
					break;
				case 1:
				case 3:
					m_Theta_i_pm_limb_Pas = m_Theta_i_pm_limb[1];
					m_Theta_i_pm_limh_Pas = m_Theta_i_pm_limh[1];
					// Only seasons 1 and 3 refresh m_Rprotet_inocc_Pas, using the previous hour's
					// value. Other seasons leave it unchanged.
					m_Rprotet_inocc_Pas = m_Rprotet_inocc_h_1;
					m_Theta_ext_seuil_ouv_Pas = m_Theta_ext_seuil_ouv[1];
					m_dTheta_ext_ouv_Pas = m_dTheta_ext_ouv[1];
					m_Thetaet_ouv1_Pas = m_Thetaet_ouv1[1];
					m_Thetaet_ouv2_Pas = m_Thetaet_ouv2[1];
					m_Thetaet_fer1_Pas = m_Thetaet_fer1[1];
					m_Thetaet_fer2_Pas = m_Thetaet_fer2[1];
					break;
				case 2:
					m_Theta_i_pm_limb_Pas = m_Theta_i_pm_limb[2];
					m_Theta_i_pm_limh_Pas = m_Theta_i_pm_limh[2];
					m_Theta_ext_seuil_ouv_Pas = m_Theta_ext_seuil_ouv[2];
					m_dTheta_ext_ouv_Pas = m_dTheta_ext_ouv[2];
					m_Thetaet_ouv1_Pas = m_Thetaet_ouv1[2];
					m_Thetaet_ouv2_Pas = m_Thetaet_ouv2[2];
					m_Thetaet_fer1_Pas = m_Thetaet_fer1[2];
					m_Thetaet_fer2_Pas = m_Thetaet_fer2[2];
					break;
				default:
					throw new SimulationException(" m_Saison_Et(indicateur de saison au sens de l'espace tampon) doit etre compris entre 0 et 3");
			}
		}
		/// <summary>
		/// The ratio is 0 at or below Thetaet_fer2 and 1 at or above Thetaet_ouv2. In between, a
		/// rising m_Theta_regul keeps last hour's ratio up to Thetaet_ouv1 and then ramps up. A
		/// falling one keeps it down to Thetaet_fer1 and then ramps down.
		/// </summary>
		private void Calcul_Ratio_Surv_Nat_Req()
		{
			if (m_Theta_regul <= m_Thetaet_fer2_Pas)
			{
				m_Rouv_req_h = 0.0;
			}
			else if (m_Theta_regul >= m_Thetaet_ouv2_Pas)
			{
				m_Rouv_req_h = 1.0;
			}
			else if (m_Theta_regul_h_1 <= m_Theta_regul)
			{
				if (m_Theta_regul <= m_Thetaet_ouv1_Pas)
				{
					m_Rouv_req_h = m_Rouv_req_h_1;
				}
				else
				{
					// This never lowers the ratio while warming. Example: ouv1 24, ouv2 28 and
					// m_Theta_regul 26 give (26-24)/4 = 0.5, or the previous ratio if that is
					// larger. The divisor is positive because this branch is reached only when
					// ouv1 < m_Theta_regul < ouv2.
					m_Rouv_req_h = Math.Max((m_Theta_regul - m_Thetaet_ouv1_Pas) / (m_Thetaet_ouv2_Pas - m_Thetaet_ouv1_Pas), m_Rouv_req_h_1);
				}
			}
			else if (m_Theta_regul >= m_Thetaet_fer1_Pas)
			{
				m_Rouv_req_h = m_Rouv_req_h_1;
			}
			else if (m_Thetaet_fer2_Pas < m_Theta_regul && m_Theta_regul < m_Thetaet_fer1_Pas)
			{
				m_Rouv_req_h = Math.Min((m_Theta_regul - m_Thetaet_fer2_Pas) / (m_Thetaet_fer1_Pas - m_Thetaet_fer2_Pas), m_Rouv_req_h_1);
			}
		}
		private void Calcul_Ratio_Surv_Nat_Eff()
		{
			// With m_Aut_ouv at 0 the effective ratio is 0, but m_Rouv_req_h still carries over to
			// the next hour.
			m_Rouv_eff = m_Aut_ouv * m_Rouv_req_h;
		}
		/// <summary>
		/// Run calls this last, so the next hour's hysteresis rules see this hour's results.
		/// </summary>
		public void Update_Param_Calcul()
		{
			m_Rouv_eff_h_1 = m_Rouv_eff;
			m_Rouv_req_h_1 = m_Rouv_req_h;
			m_Rprotet_inocc_h_1 = m_Rprotet_inocc_Pas;
			m_Rprot_h_1 = m_Rprot;
		}
		public void Run(double aTheta_h_1)
		{
			// Saved before m_Theta_regul is recomputed, so Calcul_Ratio_Surv_Nat_Req can tell a
			// rising temperature from a falling one.
			m_Theta_regul_h_1 = m_Theta_regul;
			double lMax_zone_op_temp = 0;
			foreach (IMoteur_Groupe lGroupe_occ in m_Groupe_Collection)
			{
				lMax_zone_op_temp = Math.Max(lMax_zone_op_temp, lGroupe_occ.Temp_op_moy);
			}
			// The running maximum starts at 0, so group values below 0 never lower it. With no
			// groups, the result is the larger of aTheta_h_1 and 0.
			m_Theta_regul = Math.Max(aTheta_h_1, lMax_zone_op_temp);
			Determination_Indicateurs_Saisons();
			// The season must be known before its thresholds are taken, and both ratio rules read
			// those thresholds.
			Calcul_Parametre_Consigne_Surv_Nat_Espace_Tampon();
			Calcul_Rprot_Espace_Tampon();
			Calcul_Surventilation_Naturelle();
			Update_Param_Calcul();
		}
		private void Calcul_Avec_Surventilation_Naturelle()
		{
			this.Calcul_Auto_Surv();
			this.Calcul_Ratio_Surv_Nat_Req();
			this.Calcul_Ratio_Surv_Nat_Eff();
		}
		private void Calcul_Sans_Surventilation_Naturelle()
		{
			// m_Rouv_req_h is left as it is; only the authorisation and the effective ratio are
			// zeroed.
			this.m_Aut_ouv = 0.0;
			this.m_Rouv_eff = 0.0;
		}
	}
}
