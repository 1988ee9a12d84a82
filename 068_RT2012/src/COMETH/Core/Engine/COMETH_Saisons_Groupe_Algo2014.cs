// Brought from 046_RE2020 (Core/Engine/COMETH_Saisons_Groupe_Algo2014.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
  /// Heating and cooling authorisation with day windows that can span the year end. Switch counters
  /// limit how often the state flips until a forced band resets them.
  /// </summary>
  public class COMETH_Saisons_Groupe_Algo2014 : COMETH_Saison_Groupe

  {

  	private int m_Aut_ch_initiale = 0;

  	private int m_Aut_fr_initiale = 0;

  	private int m_jour_debut_vrai_ch = 0;

  	private int m_jour_fin_vrai_ch = 0;

  	private int m_jour_debut_faux_ch = 0;

  	private int m_jour_fin_faux_ch = 0;

  	private int m_jour_debut_vrai_fr = 0;

  	private int m_jour_fin_vrai_fr = 0;

  	private int m_jour_debut_faux_fr = 0;

  	private int m_jour_fin_faux_fr = 0;

  	private int m_seuil_nb_basculement_ch = 0;

  	private int m_seuil_nb_basculement_fr = 0;

  	public COMETH_Saisons_Groupe_Algo2014()

  		: base()

  	{

  	}

  	/// <summary>
  	/// aSaisons must be a COMETH_Data_Saison_Groupe_Algo2014, or the casts throw. The initial
  	/// authorisations are kept for Init.
  	/// </summary>
  	public override void Copy(NORBEMEX_Saison_Groupe aSaisons, double a_Agr, int aId_groupe, bool aIs_Climatise)

  	{

  		m_Aut_ch_initiale = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).Aut_ch_initiale;

  		m_Aut_fr_initiale = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).Aut_fr_initiale;

  		m_jour_debut_vrai_ch = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_debut_vrai_ch;

  		m_jour_fin_vrai_ch = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_fin_vrai_ch;

  		m_jour_debut_faux_ch = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_debut_faux_ch;

  		m_jour_fin_faux_ch = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_fin_faux_ch;

  		m_jour_debut_vrai_fr = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_debut_vrai_fr;

  		m_jour_fin_vrai_fr = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_fin_vrai_fr;

  		m_jour_debut_faux_fr = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_debut_faux_fr;

  		m_jour_fin_faux_fr = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).jour_fin_faux_fr;

  		m_seuil_nb_basculement_ch = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).seuil_nb_basculement_ch;

  		m_seuil_nb_basculement_fr = ((COMETH_Data_Saison_Groupe_Algo2014)aSaisons).seuil_nb_basculement_fr;

      base.Copy(aSaisons, a_Agr, aId_groupe, aIs_Climatise);

  	}

  	/// <summary>
  	/// Slot 7 is written after base.Init, so the configured initial values are the ones left there.
  	/// </summary>
  	public override void Init()

  	{

  		base.Init();

  		m_Aut_ch_pro[7] = m_Aut_ch_initiale;

  		m_Aut_fr_pro[7] = m_Aut_fr_initiale;

  	}

  	protected override void Calcul_Autorisation_Gr_Ch()

  	{

  		int jour_annee = this.Cadenceur.Jour_annee.Valeur;

  		// The OR makes the true heating season wrap the year end. With debut 280 and fin 130, days
  		// 300 and 50 are both forced on, and both switch counters reset.
  		if (jour_annee > m_jour_debut_vrai_ch || jour_annee < m_jour_fin_vrai_ch)

  		{

  			m_Aut_ch_pro[7] = 1;

  			m_Nb_debut_ch = 0;

  			m_Nb_fin_ch = 0;

  		}

  		else if (jour_annee > m_jour_debut_faux_ch && jour_annee < m_jour_fin_faux_ch)

  		{

  			// The false-season test is strict on both ends. Only the start counter resets here, so
  			// the stop count carries across.
  			m_Aut_ch_pro[7] = 0;

  			m_Nb_debut_ch = 0;

  		}

  		else if (m_Aut_ch_pro[6] == 1)

  		{

  			// Heating stops only when all three hold: slot 0 is 1, the gross-need mean is at or
  			// below m_seuil_fin_ch, and starts so far do not exceed the switch threshold. Each
  			// stop increments m_Nb_fin_ch.
  			if (m_Aut_ch_pro[0] == 1 && m_moyenne_glissante_gr_bb_ch <= m_seuil_fin_ch && m_Nb_debut_ch <= m_seuil_nb_basculement_ch)

  			{

  				m_Aut_ch_pro[7] = 0;

  				m_Nb_fin_ch++;

  			}

  			else

  			{

  				m_Aut_ch_pro[7] = 1;

  			}

  		}

  		else

  		{

  			double seuil_debut_ch_occ = m_seuil_debut_ch * Math.Max(0.5, m_nbh_occ_somme_ch / (4.0 * m_nbh_occ_ref));

  			// Starts are blocked once stops exceed the threshold. With a threshold of 2, a third
  			// stop prevents any restart until a true or false band resets the counters.
  			if (m_moyenne_glissante_gr_dh_ch >= seuil_debut_ch_occ && m_Nb_fin_ch <= m_seuil_nb_basculement_ch)

  			{

  				m_Aut_ch_pro[7] = 1;

  				m_Nb_debut_ch++;

  			}

  			else

  			{

  				m_Aut_ch_pro[7] = 0;

  			}

  		}

  	}

  	protected override void Calcul_Autorisation_Gr_Fr()

  	{

  		int jour_annee = this.Cadenceur.Jour_annee.Valeur;

  		// Here the true cooling season is a non-wrapping AND range, while the false season wraps
  		// with OR. This is the reverse of heating.
  		if (jour_annee > m_jour_debut_vrai_fr && jour_annee < m_jour_fin_vrai_fr)

  		{

  			m_Aut_fr_pro[7] = 1;

  			m_Nb_debut_fr = 0;

  			m_Nb_fin_fr = 0;

  		}

  		else if (jour_annee > m_jour_debut_faux_fr || jour_annee < m_jour_fin_faux_fr)

  		{

  			m_Aut_fr_pro[7] = 0;

  			m_Nb_debut_fr = 0;

  		}

  		else if (m_Aut_fr_pro[6] == 1)

  		{

  			if (m_Aut_fr_pro[0] == 1 && m_moyenne_glissante_gr_bb_fr <= m_seuil_fin_fr && m_Nb_debut_fr <= m_seuil_nb_basculement_fr)

  			{

  				m_Aut_fr_pro[7] = 0;

  				m_Nb_fin_fr++;

  			}

  			else

  			{

  				m_Aut_fr_pro[7] = 1;

  			}

  		}

  		else

  		{

  			double seuil_debut_fr_occ = m_seuil_debut_fr * Math.Max(0.5, m_nbh_occ_somme_fr / (4.0 * m_nbh_occ_ref));

  			if (m_moyenne_glissante_gr_dh_fr >= seuil_debut_fr_occ && m_Nb_fin_fr <= m_seuil_nb_basculement_fr)

  			{

  				m_Aut_fr_pro[7] = 1;

  				m_Nb_debut_fr++;

  			}

  			else

  			{

  				m_Aut_fr_pro[7] = 0;

  			}

  			// The forced authorisation for unconditioned groups in CalculD modes with
  			// Is_Conf_Adapt applies only in this start branch, not when slot 6 is 1.
  			if (m_Is_Climatise != 1)

  			{

  				if (this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)

  				{

  					if (this.Climat.Is_Conf_Adapt)

  					{

  						m_Aut_fr_pro[7] = 1;

  					}

  				}

  			}

  		}

  	}

  	/// <summary>
  	/// Same order as the heating-then-cooling sequence: means first, then authorisation. The
  	/// gross-need means here are fed from the m_Psys 28-day collections.
  	/// </summary>
  	protected override void Calcul_Moyenne_Glissante_Th_C()

  	{

  		Calcul_Moyenne_Glissante_Gr_DegresHeures_Chaud();

  		Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Chaud(m_Psys_ch_28jprec.ToArray());

  		Calcul_Autorisation_Gr_Ch();

  		Calcul_Moyenne_Glissante_Gr_DegresHeures_Froid();

  		Calcul_Moyenne_Glissante_Gr_BesoinsBruts_Froid(m_Psys_fr_28jprec.ToArray());

  		Calcul_Autorisation_Gr_Fr();

  	}

  }

}
