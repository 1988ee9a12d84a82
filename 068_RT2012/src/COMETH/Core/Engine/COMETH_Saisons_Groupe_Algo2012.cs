// Brought from 046_RE2020 (Core/Engine/COMETH_Saisons_Groupe_Algo2012.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Heating and cooling authorisation for a group, decided day by day from fixed day-of-year
  /// bounds plus sliding-mean thresholds. Each method writes its result to slot 7 of m_Aut_ch_pro
  /// or m_Aut_fr_pro and reads earlier slots.
  /// </summary>
  public class COMETH_Saisons_Groupe_Algo2012 : COMETH_Saison_Groupe

  {

  	private int m_jour_debut_vrai_ch = 0;

  	private int m_jour_fin_vrai_ch = 0;

  	private int m_jour_debut_faux_ch = 0;

  	private int m_jour_fin_faux_ch = 0;

  	private int m_jour_debut_vrai_fr = 0;

  	private int m_jour_fin_vrai_fr = 0;

  	private int m_jour_debut_faux_fr = 0;

  	private int m_jour_fin_faux_fr = 0;

  	public COMETH_Saisons_Groupe_Algo2012()

  		: base()

  	{

  	}

  	/// <summary>
  	/// aSaisons must really be a COMETH_Data_Saison_Groupe_Algo2012, or each cast throws
  	/// InvalidCastException. The restart threshold is copied after base.Copy, so whatever base.Copy
  	/// leaves in m_seuil_nb_redemarrage is replaced.
  	/// </summary>
  	public override void Copy(NORBEMEX_Saison_Groupe aSaisons, double a_Agr, int aId_groupe, bool aIs_Climatise)

  	{

  		m_jour_debut_vrai_ch = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_debut_vrai_ch;

  		m_jour_fin_vrai_ch = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_fin_vrai_ch;

  		m_jour_debut_faux_ch = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_debut_faux_ch;

  		m_jour_fin_faux_ch = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_fin_faux_ch;

  		m_jour_debut_vrai_fr = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_debut_vrai_fr;

  		m_jour_fin_vrai_fr = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_fin_vrai_fr;

  		m_jour_debut_faux_fr = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_debut_faux_fr;

  		m_jour_fin_faux_fr = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).jour_fin_faux_fr;

      base.Copy(aSaisons, a_Agr, aId_groupe, aIs_Climatise);

  		m_seuil_nb_redemarrage = ((COMETH_Data_Saison_Groupe_Algo2012)aSaisons).Seuil_nb_redemarrage;

  	}

  	/// <summary>
  	/// The bands are tested in ascending order, so the bounds are expected to satisfy fin_vrai_ch
  	/// &lt;= debut_faux_ch &lt;= fin_faux_ch. The order is: forced on, then threshold-driven, then
  	/// forced off, then start allowed.
  	/// </summary>
  	protected override void Calcul_Autorisation_Gr_Ch()

  	{

  		int jour_annee = this.Cadenceur.Jour_annee.Valeur;

  		if (jour_annee <= m_jour_fin_vrai_ch)

  		{

  			m_Aut_ch_pro[7] = 1;

  			if ((this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1) && this.Climat.Is_Conf_Adapt)

  			{

  				m_Aut_ch_pro[7] = 0;

  			}

  		}

  		else if (jour_annee <= m_jour_debut_faux_ch)

  		{

  			// When slot 6 is 1, heating stops only if two things hold: the gross-need mean is at
  			// or below m_seuil_fin_ch, and slots 0 to 6 are all 1 (sum equals 7).
  			if (m_Aut_ch_pro[6] == 1)

  			{

  				int somme_Aut_ch_pro = 0;

  				for (int i = 0; i < 7; i++)

  				{

  					somme_Aut_ch_pro += m_Aut_ch_pro[i];

  				}

  				if (m_moyenne_glissante_gr_bb_ch <= m_seuil_fin_ch && somme_Aut_ch_pro == 7)

  				{

  					m_Aut_ch_pro[7] = 0;

  				}

  				else

  				{

  					m_Aut_ch_pro[7] = 1;

  				}

  			}

  			else if (m_Aut_Ch_Eff == 1)

  			{

  				m_Aut_ch_pro[7] = 0;

  			}

  			else

  			{

  				// The start threshold scales with occupancy hours, with a floor of half. For
  				// example, somme 40 and ref 20 give 40/80 = 0.5, so the factor is 0.5; somme 160
  				// gives 2, which doubles m_seuil_debut_ch. The 4.0 forces floating-point division.
  				double seuil_debut_ch_occ = m_seuil_debut_ch * Math.Max(0.5, m_nbh_occ_somme_ch / (4.0 * m_nbh_occ_ref));

  				// Restarts in this band are capped. m_nb_redemarrage grows with each one and is
  				// never reset in this class, so once it reaches m_seuil_nb_redemarrage heating
  				// cannot restart here.
  				if (m_moyenne_glissante_gr_dh_ch >= seuil_debut_ch_occ && m_nb_redemarrage < m_seuil_nb_redemarrage)

  				{

  					m_Aut_ch_pro[7] = 1;

  					m_nb_redemarrage++;

  				}

  				else

  				{

  					m_Aut_ch_pro[7] = 0;

  				}

  			}

  			if ((this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1) && this.Climat.Is_Conf_Adapt)

  			{

  				m_Aut_ch_pro[7] = 0;

  			}

  		}

  		else if (jour_annee <= m_jour_fin_faux_ch)

  		{

  			m_Aut_ch_pro[7] = 0;

  		}

  		else if (m_Aut_ch_pro[6] == 0)

  		{

  			// After m_jour_fin_faux_ch, heating may start on the degree-hour mean alone, with no
  			// restart cap. If slot 6 is 1, the final else carries it forward.
  			double seuil_debut_ch_occ = m_seuil_debut_ch * Math.Max(0.5, m_nbh_occ_somme_ch / (4.0 * m_nbh_occ_ref));

  			if (m_moyenne_glissante_gr_dh_ch >= seuil_debut_ch_occ)

  			{

  				m_Aut_ch_pro[7] = 1;

  			}

  			else

  			{

  				m_Aut_ch_pro[7] = 0;

  			}

  		}

  		else

  		{

  			m_Aut_ch_pro[7] = m_Aut_ch_pro[6];

  		}

  		// This runs after every branch, so in CalculD or CalculD_CE1 with Is_Conf_Adapt, heating
  		// ends up 0 on any day.
  		if (this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)

  		{

  			if (this.Climat.Is_Conf_Adapt)

  			{

  				m_Aut_ch_pro[7] = 0;

  			}

  		}

  	}

  	/// <summary>
  	/// Cooling bands are in ascending order, which assumes fin_faux_fr &lt;= debut_vrai_fr &lt;=
  	/// fin_vrai_fr. The order is: forced off, then start allowed, then forced on, then stop
  	/// allowed.
  	/// </summary>
  	protected override void Calcul_Autorisation_Gr_Fr()

  	{

  		int jour_annee = this.Cadenceur.Jour_annee.Valeur;

  		_ = this.Cadenceur.T_Simul.Valeur;

  		if (jour_annee < m_jour_fin_faux_fr)

  		{

  			m_Aut_fr_pro[7] = 0;

  		}

  		else if (jour_annee <= m_jour_debut_vrai_fr)

  		{

  			if (m_Aut_fr_pro[6] == 0)

  			{

  				double seuil_debut_fr_occ = m_seuil_debut_fr * Math.Max(0.5, m_nbh_occ_somme_fr / (4.0 * m_nbh_occ_ref));

  				if (m_moyenne_glissante_gr_dh_fr >= seuil_debut_fr_occ)

  				{

  					m_Aut_fr_pro[7] = 1;

  				}

  				else

  				{

  					m_Aut_fr_pro[7] = 0;

  				}

  				// A group with m_Is_Climatise not equal to 1, in CalculD or CalculD_CE1 with
  				// Is_Conf_Adapt, gets cooling authorised even when the threshold said no.
  				if (m_Is_Climatise != 1 && (this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1) && this.Climat.Is_Conf_Adapt)

  				{

  					m_Aut_fr_pro[7] = 1;

  				}

  			}

  			else

  			{

  				m_Aut_fr_pro[7] = m_Aut_fr_pro[6];

  			}

  		}

  		else if (jour_annee <= m_jour_fin_vrai_fr)

  		{

  			m_Aut_fr_pro[7] = 1;

  		}

  		else if (m_Aut_fr_pro[6] == 1)

  		{

  			// Unlike heating, cooling stops on the gross-need mean alone, with no check on slots 0
  			// to 6.
  			if (m_moyenne_glissante_gr_bb_fr <= m_seuil_fin_fr)

  			{

  				m_Aut_fr_pro[7] = 0;

  			}

  			else

  			{

  				m_Aut_fr_pro[7] = 1;

  			}

  			if (m_Is_Climatise != 1 && (this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1) && this.Climat.Is_Conf_Adapt)

  			{

  				m_Aut_fr_pro[7] = 1;

  			}

  		}

  		else

  		{

  			m_Aut_fr_pro[7] = m_Aut_fr_pro[6];

  		}

  	}

  	/// <summary>
  	/// Each season's two sliding means are computed before its authorisation, which reads them.
  	/// ToArray passes the 28-day collections as arrays.
  	/// </summary>
  	protected override void Calcul_Moyenne_Glissante_Th_C()

  	{

  		Calcul_Moyenne_Glissante_Gr_DegresHeures_Chaud();

  		Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Chaud(m_Phi_sys_prim_chaud_28jprec.ToArray());

  		Calcul_Autorisation_Gr_Ch();

  		Calcul_Moyenne_Glissante_Gr_DegresHeures_Froid();

  		Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid(m_Phi_sys_prim_froid_28jprec.ToArray());

  		Calcul_Autorisation_Gr_Fr();

  	}

  }

}
