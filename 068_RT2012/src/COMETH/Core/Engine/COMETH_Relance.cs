// Brought from 046_RE2020 (Core/Engine/COMETH_Relance.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Interfaces_Extension.Enums;
namespace COMETH
{
	/// <summary>
	/// On each call, the Determination_Temperatures_Consigne_Relance delegate reads the current
	/// tick and computes the heating and cooling relance set points from the hourly indicator
	/// arrays. It then sets Irelance and keeps the results as previous-hour values for the next
	/// call. Set_Indicateur_Consigne must run first, because it assigns that delegate.
	/// </summary>
	public class COMETH_Relance : COMETH_Objet
	{
		/// <summary>
		/// Indexed by simulation tick. The code tests for the values 1, 0 and -1 and for anything
		/// below 1. Set_Indicateur_Consigne replaces these arrays with references to the caller's
		/// arrays.
		/// </summary>
		private float[] m_IndChaud;
		private float[] m_IndFroid;
		/// <summary>
		/// Set to 0 or 1 from the calculation mode. Only 1 lets the cooling or heating step run;
		/// otherwise that set point keeps its last value.
		/// </summary>
		private int m_Aut_Fr_Eff;
		private int m_Aut_Ch_Eff;
		private int m_TSimul;

		//Type de programmateur chauffage et fraîcheur
		private RT_Type_Pgrm_Ch m_Type_Pgrm_Ch;
		private RT_Type_Pgrm_Fr m_Type_Pgrm_Fr;
		//Relance chauffe et fraîcheur
		private double m_Theta_iich;
		private double m_Theta_iifr;
		/// <summary>
		/// 100 for cooling and -100 for heating mark "no relance": Determination_Indicateur_Relance
		/// raises Irelance only for a heating value above 0, or a cooling value below 100 with a
		/// clock.
		/// </summary>
		private double m_Theta_iifr_re = 100;
		/// <summary>
		/// Previous-hour set points, starting at 7 and 30. A clocked programme carries them forward
		/// while they are already at or beyond the target.
		/// </summary>
		public double m_Theta_iich_re_h_1 = 7;
		public double m_Theta_iifr_re_h_1 = 30;		
		private bool m_Irelance;

		private double m_Theta_iich_re;
		private int m_Delta_re_ch;
		private int m_Delta_re_fr;

		private delegate void DCalcul_Duree_Relance_Chaud();
		private DCalcul_Duree_Relance_Chaud Calcul_Duree_Relance_Chaud;
		private delegate void DCalcul_Duree_Relance_Froid();
		private DCalcul_Duree_Relance_Froid Calcul_Duree_Relance_Froid;

		public delegate void D_Determination_Temperatures_Consigne_Relance();
		public D_Determination_Temperatures_Consigne_Relance Determination_Temperatures_Consigne_Relance;

		

		/// <summary>
		/// Copy must come before the switches, which read the copied programme types. A heating
		/// type outside the four handled cases leaves the heating delegate null, and it is invoked
		/// whenever Aut_Ch_Eff is 1.
		/// </summary>
		public COMETH_Relance(NORBEMEX_Relance aRelance)
			: base()
		{

			m_IndChaud = new float[Cadenceur.Duree_Simul.Valeur];
			m_IndFroid = new float[Cadenceur.Duree_Simul.Valeur];
			
			Copy(aRelance);

			switch (m_Type_Pgrm_Ch)
			{
				case RT_Type_Pgrm_Ch.Sans_Horloge:
					Calcul_Duree_Relance_Chaud = Calcul_Duree_Relance_Vide;
					break;
				case RT_Type_Pgrm_Ch.Horloge_Heure_Fixe:
					Calcul_Duree_Relance_Chaud = Calcul_Duree_Relance_Chaud_Horloge_Heure_Fixe;
					break;
				case RT_Type_Pgrm_Ch.Horloge_Heure_Fixe_Avec_Controle_Ambiance:
					Calcul_Duree_Relance_Chaud = Calcul_Duree_Relance_Chaud_Horloge_Heure_Fixe_Et_Controlleur_Ambiance;
					break;
				case RT_Type_Pgrm_Ch.Optimiseur:
					Calcul_Duree_Relance_Chaud = Calcul_Duree_Relance_Chaud_Optimiseur;
					break;
			}

			switch (m_Type_Pgrm_Fr)
			{
				case RT_Type_Pgrm_Fr.Sans_Horloge:
					Calcul_Duree_Relance_Froid = Calcul_Duree_Relance_Vide;
					break;
				case RT_Type_Pgrm_Fr.Horloge_Heure_Fixe:
					Calcul_Duree_Relance_Froid = Calcul_Duree_Relance_Froid_Horloge_Heure_Fixe;
					break;
				case RT_Type_Pgrm_Fr.Horloge_Heure_Fixe_Avec_Controle_Ambiance:
					Calcul_Duree_Relance_Froid = Calcul_Duree_Relance_Froid_Horloge_Heure_Fixe_Et_Controlleur_Ambiance;
					break;
				// RT2012's cooling programme has no optimiser (RT_Type_Pgrm_Fr), unlike heating.
			}

			// Modes B, C, D and D_CE1 enable the heating step only. The E modes disable both
			// steps. Cooling can only be switched on afterwards through Aut_Fr_Eff, and any other
			// mode throws.
			switch (Climat.Mode.Valeur)
			{
				case E_Mode_de_calcul.CalculB:
				case E_Mode_de_calcul.CalculC:
				case E_Mode_de_calcul.CalculD:
				case E_Mode_de_calcul.CalculD_CE1:
					m_Aut_Ch_Eff =1;
					m_Aut_Fr_Eff = 0;
					break;
				case E_Mode_de_calcul.CalculE_CE1:
				case E_Mode_de_calcul.CalculE_Hiver:
				case E_Mode_de_calcul.CalculE_Ete:
					m_Aut_Ch_Eff = 0;
					m_Aut_Fr_Eff = 0;
					break;
				default:
					throw new System.NotSupportedException("Mode de calcul non supporté");
			}
		}

		public RT_Type_Pgrm_Ch Type_Pgrm_Ch
		{
			get { return m_Type_Pgrm_Ch; }
			set { m_Type_Pgrm_Ch = value; }
		}

		public RT_Type_Pgrm_Fr Type_Pgrm_Fr
		{
			get { return m_Type_Pgrm_Fr; }
			set { m_Type_Pgrm_Fr = value; }
		}

		public int Aut_Fr_Eff
		{
			get { return m_Aut_Fr_Eff; }
			set { m_Aut_Fr_Eff = value; }
		}

		public int Aut_Ch_Eff
		{
			get { return m_Aut_Ch_Eff; }
			set { m_Aut_Ch_Eff = value; }
		}

		public double Theta_iich
		{
			get { return m_Theta_iich; }
			set { m_Theta_iich = value; }
		}

		public double Theta_iifr
		{
			get { return m_Theta_iifr; }
			set { m_Theta_iifr = value; }
		}

		public bool Irelance
		{
			get { return m_Irelance; }
		}

		public double Theta_iich_re
		{
			get { return m_Theta_iich_re; }
		}

		public double Theta_iifr_re
		{
			get { return m_Theta_iifr_re; }
		}


		private void Copy(NORBEMEX_Relance aRelance)
		{
			m_Theta_iich = aRelance.Theta_iich;
			m_Theta_iifr = aRelance.Theta_iifr;
			m_Type_Pgrm_Ch = aRelance.Type_Pgrm_Ch;
			m_Type_Pgrm_Fr = aRelance.Type_Pgrm_Fr;
		}

		/// <summary>
		/// An air-conditioned zone computes both set points. Otherwise the cooling set point is
		/// forced to 100 on every call.
		/// </summary>
		public void Set_Indicateur_Consigne(float[] aIndChaud, float[] aIndFroid, bool aIs_Climatise)
		{
			m_IndChaud = aIndChaud;
			m_IndFroid = aIndFroid;

			if (aIs_Climatise)
			{
				Determination_Temperatures_Consigne_Relance = Determination_Temperatures_Consigne_Relance_Avec_Clim;
			}
			else
			{
				Determination_Temperatures_Consigne_Relance = Determination_Temperatures_Consigne_Relance_Sans_Clim;
			}

		}

		/// <summary>
		/// Rounds t1 = 3·(Theta_ext − 15)/(Temp_Base − 15) to the nearest integer, with halves
		/// going up, clamped to 0..3. For example, Theta_ext = 0 and Temp_Base = −5 give 2.25 → 2;
		/// Theta_ext = −5 gives 3 → 3; Theta_ext above 15 with a base below 15 gives a negative t1
		/// → 0.
		/// </summary>
		private int Arrondi_Entier()
		{
			double t1 = 0;
			t1 = 3 * (Climat.Theta_ext.Valeur - 15) / (Climat.Temp_Base.Valeur - 15);
			if (t1 >= 2.5)
			{
				return 3;
			}
			if (t1 < 2.5 && t1 >= 1.5)
			{
				return 2;
			}
			if (t1 < 1.5 && t1 >= 0.5)
			{
				return 1;
			}
			return 0;
		}



		private void Calcul_Duree_Relance_Vide()
		{

		}

		/// <summary>
		/// Indicator 0 gives 2 hours and -1 gives 6. Any other value leaves m_Delta_re_ch at its
		/// previous value, which starts at 0.
		/// </summary>
		private void Calcul_Duree_Relance_Chaud_Horloge_Heure_Fixe()
		{
			if (m_IndChaud[m_TSimul] == 0)
			{
				m_Delta_re_ch = 2;
				return;
			}
			if (m_IndChaud[m_TSimul] == -1)
			{
				m_Delta_re_ch = 6;
				return;
			}
		}

		private void Calcul_Duree_Relance_Chaud_Horloge_Heure_Fixe_Et_Controlleur_Ambiance()
		{
			if (m_IndChaud[m_TSimul] == 0)
			{
				m_Delta_re_ch = 2;
				return;
			}
			if (m_IndChaud[m_TSimul] == -1)
			{
				m_Delta_re_ch = 4;
				return;
			}
		}

		/// <summary>
		/// Indicator 0 gives 1 hour. Indicator -1 gives 0 to 3 hours from the outdoor-to-base
		/// temperature ratio.
		/// </summary>
		private void Calcul_Duree_Relance_Chaud_Optimiseur()
		{

			if (m_IndChaud[m_TSimul] == 0)
			{
				m_Delta_re_ch = 1;
				return;
			}
			if (m_IndChaud[m_TSimul] == -1)
			{
				m_Delta_re_ch = Arrondi_Entier();
				return;
			}

		}

		private void Calcul_Duree_Relance_Froid_Horloge_Heure_Fixe()
		{
			if (m_IndFroid[m_TSimul] == 0)
			{
				m_Delta_re_fr = 1;
				return;
			}	
			if (m_IndFroid[m_TSimul] == -1)
			{
				m_Delta_re_fr = 3;
				return;
			}
		}

		private void Calcul_Duree_Relance_Froid_Horloge_Heure_Fixe_Et_Controlleur_Ambiance()
		{
			if (m_IndFroid[m_TSimul] == 0)
			{
				m_Delta_re_fr = 1;
				return;
			}
			if (m_IndFroid[m_TSimul] == -1)
			{
				m_Delta_re_fr = 2;
				return;
			}
		}

		private void Calcul_Duree_Relance_Froid_Optimiseur()
		{
			if (m_IndFroid[m_TSimul] == 0)
			{
				m_Delta_re_fr = 0;
				return;
			}	
			if (m_IndFroid[m_TSimul] == -1)
			{
				m_Delta_re_fr = 0;
				return;
			}
		}

		/// <summary>
		/// The cooling branch also requires a programme type above Sans_Horloge.
		/// </summary>
		private void Determination_Indicateur_Relance()
		{
			if ((m_Theta_iich_re > 0) || (m_Theta_iifr_re < 100 && m_Type_Pgrm_Fr > RT_Type_Pgrm_Fr.Sans_Horloge))
			{
				m_Irelance = true;
			}
			else
			{
				m_Irelance = false;
			}
		}

		public void Determination_Temperatures_Consigne_Relance_Avec_Clim()
		{
			m_TSimul = Cadenceur.T_Simul.Valeur;

			Determination_Temperature_Relance_Chaud();

			Determination_Temperature_Relance_Froid();

			Determination_Indicateur_Relance();

			// Stored after the indicator so the next call compares against this hour's values.
			m_Theta_iich_re_h_1 = m_Theta_iich_re;
			m_Theta_iifr_re_h_1 = m_Theta_iifr_re;

		}

		public void Determination_Temperatures_Consigne_Relance_Sans_Clim()
		{
			m_TSimul = Cadenceur.T_Simul.Valeur;

			Determination_Temperature_Relance_Chaud();

			m_Theta_iifr_re = 100;

			Determination_Indicateur_Relance();

			m_Theta_iich_re_h_1 = m_Theta_iich_re;
			m_Theta_iifr_re_h_1 = m_Theta_iifr_re;

		}

		/// <summary>
		/// When Aut_Ch_Eff is not 1, nothing is computed and m_Theta_iich_re keeps its last value,
		/// 0 before any assignment.
		/// </summary>
		private void Determination_Temperature_Relance_Chaud()
		{
			if (m_Aut_Ch_Eff == 1)
			{
				Calcul_Duree_Relance_Chaud();

				// The duration is computed before the tests because the lookahead below uses it.
				// The horizon guard keeps m_TSimul at most Duree_Simul − 9, so even a 6-hour shift
				// reads no further than Duree_Simul − 3. Ticks at or past the guard, and occupied
				// ticks (indicator 1), get −100.
				if ((m_IndChaud[m_TSimul] < 1) && (m_TSimul < Cadenceur.Duree_Simul.Valeur - 8))
				{
					if (m_Type_Pgrm_Ch == RT_Type_Pgrm_Ch.Sans_Horloge)
					{
						m_Theta_iich_re = m_Theta_iich;
					}
					else
					{
						// Relance starts only when the indicator switches to 1 exactly
						// m_Delta_re_ch hours ahead. For example, at tick 10 with a duration of 2,
						// IndChaud[12] = 1 and IndChaud[11] = 0 give Theta_iich; otherwise the
						// result is −100. Once the previous value has reached the target, it is
						// carried forward instead.
						if (m_Theta_iich_re_h_1 < m_Theta_iich)
						{
							if ((m_IndChaud[m_TSimul + m_Delta_re_ch] == 1) && m_IndChaud[m_TSimul + m_Delta_re_ch - 1] < 1)
							{
								m_Theta_iich_re = m_Theta_iich;
							}
							else
							{
								m_Theta_iich_re = -100;
							}
						}
						else
						{
							m_Theta_iich_re = m_Theta_iich_re_h_1;
						}
					}
				}
				else
				{
					m_Theta_iich_re = -100;
				}
			}
		}

		/// <summary>
		/// Mirrors the heating step with reversed comparisons: 100 is the inactive value, and
		/// relance continues while the previous value is at or below Theta_iifr.
		/// </summary>
		private void Determination_Temperature_Relance_Froid()
		{
			if (m_Aut_Fr_Eff == 1)
			{
				Calcul_Duree_Relance_Froid();

				if ((m_IndFroid[m_TSimul] < 1) && (m_TSimul < Cadenceur.Duree_Simul.Valeur - 8))
				{
					if (m_Type_Pgrm_Fr == RT_Type_Pgrm_Fr.Sans_Horloge)
					{
						m_Theta_iifr_re = m_Theta_iifr;
					}
					else
					{
						if (m_Theta_iifr_re_h_1 > m_Theta_iifr)
						{
							if ((m_IndFroid[m_TSimul + m_Delta_re_fr] == 1) && m_IndFroid[m_TSimul + m_Delta_re_fr - 1] < 1)
							{
								m_Theta_iifr_re = m_Theta_iifr;
							}
							else
							{
								m_Theta_iifr_re = 100;
							}
						}
						else
						{
							m_Theta_iifr_re = m_Theta_iifr_re_h_1;
						}
					}
				}
				else
				{
					m_Theta_iifr_re = 100;
				}
			}
		}

	}
}
