// Brought from 046_RE2020 (Core/Engine/COMETH_Indicateurs_Confort.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;

namespace COMETH
{
	/// <summary>
	/// Computes comfort indicators for the current simulation step, read from Cadenceur.T_Simul,
	/// using the mean operative temperature. It produces a cold-discomfort flag against the heating
	/// setpoint and four warm-discomfort flags: one against the cooling setpoint and three against
	/// adaptive thresholds, each with its matching temperature gap. The caller fills
	/// temp_operative_moy, ind_occ, temp_cons_ch, temp_cons_fr and temp_ext_jprec, then calls Run.
	/// Run fixes the order: cold flag, then warm flags (after refreshing the smoothed outdoor mean
	/// and thresholds), then gaps that reuse those flags and thresholds. Flags are 1 for
	/// discomfort, 0 for comfort and -1 when the step is unoccupied.
	/// </summary>
	public class COMETH_Indicateurs_Confort : COMETH_Objet
	{

		//Indicateur d'inconfort
		private int m_ind_inconfort_ch;
		private int m_ind_inconfort_fr;
		private int m_ind_inconfort_C1_fr;
		private int m_ind_inconfort_C2_fr;
		private int m_ind_inconfort_C3_fr;
		//écart entre temp opé et temp consigne respectives en °C
		private double m_ecart_op_inc_cons_ch;
		private double m_ecart_op_inc_cons_fr;
		private double m_ecart_op_inc_C1_fr;
		private double m_ecart_op_inc_C2_fr;
		private double m_ecart_op_inc_C3_fr;
		//Température extérieure journalière [°C]
		private double[] m_temp_ext_jprec;
		//Indicateur d'occupation
		private int[] m_ind_occ;
		//température de consigne chauffage [°C]
		private double[] m_temp_cons_ch;
		//température de consigne climatisation [°C]
		private double[] m_temp_cons_fr;
		//Température opérative
		private double m_temp_operative_moy;

		//Temp moyenne glissantes [°C]
		private double m_temp_ext_moy_glissante_j;
		//Temp moyenne glissantes J-1 [°C]
		private double m_temp_ext_moy_glissante_j_1;
		//Temp moyenne J [°C]
		private double m_temp_ext_moy_j;

		//Marge [K]
		private int m_delta_op_inc_c1 = 2;
		private int m_delta_op_inc_c2 = 3;
		private int m_delta_op_inc_c3 = 4;
		//Seuil température opérative pour indicateur d’inconfort en climatisation [K]
		private double m_seuil_temp_op_inc_max_c1;
		private double m_seuil_temp_op_inc_max_c2;
		private double m_seuil_temp_op_inc_max_c3;


		public int ind_inconfort_ch
		{
			get { return m_ind_inconfort_ch; }
			set { m_ind_inconfort_ch = value; }
		}

		public int ind_inconfort_fr
		{
			get { return m_ind_inconfort_fr; }
			set { m_ind_inconfort_fr = value; }
		}

		public int ind_inconfort_C1_fr
		{
			get { return m_ind_inconfort_C1_fr; }
			set { m_ind_inconfort_C1_fr = value; }
		}
		public int ind_inconfort_C2_fr
		{
			get { return m_ind_inconfort_C2_fr; }
			set { m_ind_inconfort_C2_fr = value; }
		}
		public int ind_inconfort_C3_fr
		{
			get { return m_ind_inconfort_C3_fr; }
			set { m_ind_inconfort_C3_fr = value; }
		}

		public double ecart_op_inc_cons_ch
		{
			get { return m_ecart_op_inc_cons_ch; }
			set { m_ecart_op_inc_cons_ch = value; }
		}

		public double ecart_op_inc_cons_fr
		{
			get { return m_ecart_op_inc_cons_fr; }
			set { m_ecart_op_inc_cons_fr = value; }
		}

		public double ecart_op_inc_C1_fr
		{
			get { return m_ecart_op_inc_C1_fr; }
			set { m_ecart_op_inc_C1_fr = value; }
		}
		public double ecart_op_inc_C2_fr
		{
			get { return m_ecart_op_inc_C2_fr; }
			set { m_ecart_op_inc_C2_fr = value; }
		}
		public double ecart_op_inc_C3_fr
		{
			get { return m_ecart_op_inc_C3_fr; }
			set { m_ecart_op_inc_C3_fr = value; }
		}
		public double[] ecart_op_inc_fr 
		{ get 
			{ 
				// A new array is built on each read, ordered as setpoint gap, then C1, C2 and C3,
				// so writes to it do not reach the fields.
				return new double[] {m_ecart_op_inc_cons_fr, m_ecart_op_inc_C1_fr , m_ecart_op_inc_C2_fr, m_ecart_op_inc_C3_fr}  ; 
			} 
		}

		

		public double[] temp_ext_jprec
		{
			get { return m_temp_ext_jprec; }
			set { m_temp_ext_jprec = value; }
		}

		

		public int[] ind_occ
		{
			get { return m_ind_occ; }
			set { m_ind_occ = value; }
		}

		

		public double[] temp_cons_ch
		{
			get { return m_temp_cons_ch; }
			set { m_temp_cons_ch = value; }
		}

		

		public double[] temp_cons_fr
		{
			get { return m_temp_cons_fr; }
			set { m_temp_cons_fr = value; }
		}

		

		public double temp_operative_moy
		{
			get { return m_temp_operative_moy; }
			set { m_temp_operative_moy = value; }
		}


		public COMETH_Indicateurs_Confort()
			: base()
		{
			Init();
		}


		public void Init()
		{
			// Occupancy and setpoint arrays hold one entry per simulation step and are indexed by
			// T_Simul, so Duree_Simul must be set before construction; the smoothing reads only
			// the first 24 of the 48 outdoor slots.
			int NbrSimul = Cadenceur.Duree_Simul.Valeur;
			m_temp_ext_jprec = new double[48];

			m_ind_occ = new int[NbrSimul];

			m_temp_cons_ch = new double[NbrSimul];
			m_temp_cons_fr = new double[NbrSimul];
		}

		private void Calcul_Inconfort_froid()
		{
			int t1 = Cadenceur.T_Simul.Valeur;

			if (m_ind_occ[t1] == 1)
			{
				if (m_temp_operative_moy < m_temp_cons_ch[t1])
				{
					ind_inconfort_ch = 1;
				}
				else
				{
					ind_inconfort_ch = 0;
				}
			}
			else
			{
				ind_inconfort_ch = -1;
			}
		}

		private void Calcul_Moyenne_Glissante()
		{
			double Alpha = 0.8;
			int t1 = Cadenceur.Jour_annee.Valeur - 1;

			// This is true only on steps that are multiples of 24, because the double division
			// keeps the fraction and the int division drops it. Step 48 gives 2.0 - 2 = 0, while
			// step 49 gives about 2.042 - 2, so the mean is refreshed once a day.
			if ((double)Cadenceur.T_Simul.Valeur / 24 - Cadenceur.T_Simul.Valeur / 24 == 0)
			{

				// On day 1 of the year there is no previous day, so the smoothed mean restarts at
				// zero.
				if (t1 == 0)
				{
					m_temp_ext_moy_glissante_j = 0;
						
				}
				else
				{
					double Temp_Ext_Moy = 0;
					// With alpha 0.8, a former smoothed value of 10 °C and a previous-day mean of
					// 20 °C give 0.8*10 + 0.2*20 = 12 °C.
					for (int i=0 ; i<24 ; i++) 
					{
						Temp_Ext_Moy += m_temp_ext_jprec[i];
					}
					
					m_temp_ext_moy_j = Temp_Ext_Moy / 24;
					m_temp_ext_moy_glissante_j = Alpha * m_temp_ext_moy_glissante_j_1 + (1 - Alpha) * m_temp_ext_moy_j;
				}

				
			}
			// This runs on every step so the next day's smoothing starts from the latest value.
			m_temp_ext_moy_glissante_j_1 = m_temp_ext_moy_glissante_j;
		}

		private void Calcul_seuil_temp_op_inc_max()
		{
			int t1 = Cadenceur.T_Simul.Valeur;

			//Seuil température opérative pour indicateur d’inconfort en climatisation [K]
			m_seuil_temp_op_inc_max_c1 = Math.Max(m_temp_cons_fr[t1], 0.33 * m_temp_ext_moy_glissante_j + 18.8 + m_delta_op_inc_c1);
			m_seuil_temp_op_inc_max_c2 = Math.Max(m_temp_cons_fr[t1], 0.33 * m_temp_ext_moy_glissante_j + 18.8 + m_delta_op_inc_c2);
			m_seuil_temp_op_inc_max_c3 = Math.Max(m_temp_cons_fr[t1], 0.33 * m_temp_ext_moy_glissante_j + 18.8 + m_delta_op_inc_c3);
		}

		private void Calcul_Inconfort_chaud()
		{
			int t1 = Cadenceur.T_Simul.Valeur;

			// The smoothed mean and thresholds must be current before the flags compare against
			// them and before the gaps reuse them.
			Calcul_Moyenne_Glissante();
			Calcul_seuil_temp_op_inc_max();

			if (m_ind_occ[t1] == 1)
			{
				if (m_temp_operative_moy > m_temp_cons_fr[t1])
				{
					ind_inconfort_fr = 1;
				}
				else
				{
					ind_inconfort_fr = 0;
				}

				// Since the thresholds satisfy C1 ≤ C2 ≤ C3, a step flagged at C3 is always
				// flagged at C2 and C1 too.
				if (m_temp_operative_moy > m_seuil_temp_op_inc_max_c1)
				{
					ind_inconfort_C1_fr = 1;
				}
				else
				{
					ind_inconfort_C1_fr = 0;
				}

				if (m_temp_operative_moy > m_seuil_temp_op_inc_max_c2)
				{
					ind_inconfort_C2_fr = 1;
				}
				else
				{
					ind_inconfort_C2_fr = 0;
				}

				if (m_temp_operative_moy > m_seuil_temp_op_inc_max_c3)
				{
					ind_inconfort_C3_fr = 1;
				}
				else
				{
					ind_inconfort_C3_fr = 0;
				}
			}
			else
			{
				ind_inconfort_fr = -1;
				ind_inconfort_C1_fr = -1;
				ind_inconfort_C2_fr = -1;
				ind_inconfort_C3_fr = -1;
			}
		}


		private void Calcul_Ecarts_Criteres_Inconfort()
		{
			int t1 = Cadenceur.T_Simul.Valeur;

			// The factor ind*(ind+1)/2 is 1 for a flag of 1 and 0 for a flag of 0 or -1, so gaps
			// are non-zero only on flagged steps. For example, a setpoint of 19 °C with an
			// operative temperature of 17.5 °C gives 1.5 °C.
			ecart_op_inc_cons_ch = ind_inconfort_ch * (ind_inconfort_ch + 1) / 2.0 * Math.Max(0, m_temp_cons_ch[t1] - m_temp_operative_moy);

			ecart_op_inc_cons_fr = ind_inconfort_fr * (ind_inconfort_fr + 1) / 2.0 * Math.Max(0, m_temp_operative_moy - m_temp_cons_fr[t1]);
			// Threshold gaps are measured from the threshold itself, not from the setpoint: an
			// operative temperature of 29 °C over a C1 threshold of 27.4 °C gives 1.6 °C.
			ecart_op_inc_C1_fr = ind_inconfort_C1_fr * (ind_inconfort_C1_fr + 1) / 2.0 * Math.Max(0, m_temp_operative_moy - m_seuil_temp_op_inc_max_c1);
			ecart_op_inc_C2_fr = ind_inconfort_C2_fr * (ind_inconfort_C2_fr + 1) / 2.0 * Math.Max(0, m_temp_operative_moy - m_seuil_temp_op_inc_max_c2);
			ecart_op_inc_C3_fr = ind_inconfort_C3_fr * (ind_inconfort_C3_fr + 1) / 2.0 * Math.Max(0, m_temp_operative_moy - m_seuil_temp_op_inc_max_c3);
		}



		public void Run()
		{
			Calcul_Inconfort_froid();
			Calcul_Inconfort_chaud();
			Calcul_Ecarts_Criteres_Inconfort();
		}

	}
}
