/*
 * Drives the Annexe E post-processing of a project. It builds or reuses an output tree of
 * buildings, zones and groups, flattens the zones and groups into lists, and pairs each entry by
 * Index with its COMETH output object. It then attaches hourly and final handlers to Cadenceur,
 * runs the shared post-processing pass, and detaches the handlers before dropping its per-run
 * state. Hourly work fills zone climate data through PostPro_RT_Calcul_Zone_E. Final work computes
 * group Tic values through PostPro_RT_Calcul_Groupe_E, filtered by calculation mode.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Services.PostProcessing
{
	class PostPro_RT_E : COMETH_Objet
	{
		/// <summary>
		/// Helpers with no per-run state, created once and reused by every run of this instance.
		/// </summary>
		private PostPro_RT_Calcul_Zone_E m_PostPro_RT_Calcul_Zone_E;
		private PostPro_RT_Calcul_Groupe_E m_PostPro_RT_Calcul_Groupe_E;
		private E_Mode_de_calcul m_Mode_Calcul;


		/// <summary>
		/// Each array runs parallel to the matching E list below: entry i is the COMETH object
		/// whose Index equals that of E entry i. Both are rebuilt on each run and nulled
		/// afterwards.
		/// </summary>
		private COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;
		private COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;

		private List<RT_Data_Sortie_Groupe_E> m_RT_Data_Sortie_Groupe_E_Collection;
		private List<RT_Data_Sortie_Zone_E> m_RT_Data_Sortie_Zone_E_Collection;

		public PostPro_RT_E()
		{
			
			m_PostPro_RT_Calcul_Zone_E = new PostPro_RT_Calcul_Zone_E();
			m_PostPro_RT_Calcul_Groupe_E = new PostPro_RT_Calcul_Groupe_E();
		}

		/// <summary>
		/// Fills the caller's building list and the flat zone and group lists together, in
		/// building→zone→group order, so list positions follow the same tree walk Run uses when
		/// rebuilding them.
		/// </summary>
		private void Creation_Data_Sortie_E(RT_Data_Projet aRT_Data_Projet, List<RT_Data_Sortie_Batiment_E> aData_Sortie_Batiment_E_Collection)
		{

			m_RT_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();
			m_RT_Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();

			foreach (RT_Data_Batiment lBatiment in aRT_Data_Projet.Batiment_Collection)
			{
				RT_Data_Sortie_Batiment_E lData_Sortie_Batiment_E = new RT_Data_Sortie_Batiment_E();
				lData_Sortie_Batiment_E.Index = lBatiment.Index;
				lData_Sortie_Batiment_E.Name = lBatiment.Name;

				aData_Sortie_Batiment_E_Collection.Add(lData_Sortie_Batiment_E);


				// creation des sorties de zones
				foreach (RT_Data_Zone lZone in lBatiment.Zone_Collection)
				{
					RT_Data_Sortie_Zone_E lData_Sortie_Zone_E = new RT_Data_Sortie_Zone_E();
					lData_Sortie_Zone_E.Typologie = lZone.Typologie;
					lData_Sortie_Zone_E.Index = lZone.Index;
					lData_Sortie_Zone_E.Name = lZone.Name;

					lData_Sortie_Batiment_E.Data_Sortie_Zone_E_Collection.Add(lData_Sortie_Zone_E);

					m_RT_Data_Sortie_Zone_E_Collection.Add(lData_Sortie_Zone_E);

					// on ajoute les sorties de groupe
					foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
					{
						RT_Data_Sortie_Groupe_E lData_Sortie_Groupe_E = new RT_Data_Sortie_Groupe_E();
						lData_Sortie_Groupe_E.Index = lGroupe.Index;
						lData_Sortie_Groupe_E.Name = lGroupe.Name;

						// Residential usages carry the living area in O_SHAB with O_SU at 0; every
						// other usage does the reverse, so one of the two is always 0.
						bool lIs_Res = (lZone.Usage == RT_Usage.Maison_individuelle) || (lZone.Usage == RT_Usage.Residentiel_collectif);
						lData_Sortie_Groupe_E.O_SHAB = lIs_Res ? lGroupe.SHAB : 0;
						lData_Sortie_Groupe_E.O_SU = lIs_Res ? 0 : lGroupe.SU;

						// Only category 1 groups are split by air conditioning; any other category
						// becomes CE2. This type decides which modes process the group in
						// Post_Traitement_Final.
						if (lGroupe.Categorie_CE == E_Categorie_CE.Categorie_1)
						{
							if (lGroupe.Is_Climatise == RT_Oui_Non.Oui)
							{
								lData_Sortie_Groupe_E.O_Type_Groupe = E_Type_Groupe.CE1_Climatise;
							}
							else
							{
								lData_Sortie_Groupe_E.O_Type_Groupe = E_Type_Groupe.CE1_Non_Climatise;
							}
						}
						else
						{
							lData_Sortie_Groupe_E.O_Type_Groupe = E_Type_Groupe.CE2;
						}

						lData_Sortie_Zone_E.Data_Sortie_Groupe_E_Collection.Add(lData_Sortie_Groupe_E);
						m_RT_Data_Sortie_Groupe_E_Collection.Add(lData_Sortie_Groupe_E);
					}
				}
			}
		}

		public void Run(RT_Data_Projet aRT_Data_Projet, COMETH_Data_Sortie_Projet aSortie_Projet, List<RT_Data_Sortie_Batiment_E> aData_Sortie_Batiment_E_Collection, E_Mode_de_calcul aMode)
		{
			// The tree is built only when the list is empty, so a later run given the same list
			// keeps the same output objects and the values already in them.
			if (aData_Sortie_Batiment_E_Collection.Count == 0)
			{
				Creation_Data_Sortie_E(aRT_Data_Projet, aData_Sortie_Batiment_E_Collection);				
			}

			Run(aSortie_Projet, aData_Sortie_Batiment_E_Collection, aMode);
		}

		private void Run(COMETH_Data_Sortie_Projet aSortie_Projet, List<RT_Data_Sortie_Batiment_E> aData_Sortie_Batiment_E_Collection, E_Mode_de_calcul aMode)
		{
			m_Mode_Calcul = aMode;

			// These lists are null when this instance did not build the tree or a previous run
			// cleared them. They are then rebuilt from the tree in the order
			// Creation_Data_Sortie_E uses, keeping positions aligned.
			if (m_RT_Data_Sortie_Groupe_E_Collection == null)
			{
				m_RT_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();
				foreach (RT_Data_Sortie_Batiment_E lBat in aData_Sortie_Batiment_E_Collection)
				{
					foreach (RT_Data_Sortie_Zone_E lZone in lBat.Data_Sortie_Zone_E_Collection)
					{
						foreach (RT_Data_Sortie_Groupe_E lGroup in lZone.Data_Sortie_Groupe_E_Collection)
						{
							m_RT_Data_Sortie_Groupe_E_Collection.Add(lGroup);	
						}
					}
				}
			}

			if (m_RT_Data_Sortie_Zone_E_Collection == null)
			{
				m_RT_Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();
				foreach (RT_Data_Sortie_Batiment_E lBat in aData_Sortie_Batiment_E_Collection)
				{
					foreach (RT_Data_Sortie_Zone_E lZone in lBat.Data_Sortie_Zone_E_Collection)
					{					
						m_RT_Data_Sortie_Zone_E_Collection.Add(lZone);
					}
				}
			}

			int lNb_Zone = m_RT_Data_Sortie_Zone_E_Collection.Count;			
			m_Data_Zone_Sortie_Collection = new COMETH_Data_Sortie_Zone[lNb_Zone];

			int lNb_Groupe = m_RT_Data_Sortie_Groupe_E_Collection.Count;
			m_Data_Groupe_Sortie_Collection = new COMETH_Data_Sortie_Groupe[lNb_Groupe];


			List<COMETH_Data_Sortie_Groupe> lCOMETH_Data_Sortie_Groupe_Collection = new List<COMETH_Data_Sortie_Groupe>();
			List<COMETH_Data_Sortie_Zone> lCOMETH_Data_Sortie_Zone_Collection = new List<COMETH_Data_Sortie_Zone>();

			foreach (COMETH_Data_Sortie_Batiment lBat in aSortie_Projet.Data_Sortie_Batiment_Collection)
			{
				foreach (COMETH_Data_Sortie_Zone lZone in lBat.Data_Sortie_Zone_Collection)
				{
					lCOMETH_Data_Sortie_Zone_Collection.Add(lZone);
					foreach (COMETH_Data_Sortie_Groupe lGroup in lZone.Data_Sortie_Groupe_Collection)
					{
						lCOMETH_Data_Sortie_Groupe_Collection.Add(lGroup);
					}
				}
			}

			// Mapping entre COMETH_Data_Sortie_XXX et RE2020_Data_Sortie_XXX_E
			for (int lZone_Num = 0; lZone_Num < lNb_Zone; lZone_Num++)
			{
				// Find yields null when no COMETH zone has that Index, and with duplicate indices
				// the first match wins.
				m_Data_Zone_Sortie_Collection[lZone_Num] = lCOMETH_Data_Sortie_Zone_Collection.Find((COMETH_Data_Sortie_Zone aZone) => aZone.Index == m_RT_Data_Sortie_Zone_E_Collection[lZone_Num].Index);
			}

			lCOMETH_Data_Sortie_Zone_Collection = null;

			for (int lGroupe_Num = 0; lGroupe_Num < lNb_Groupe; lGroupe_Num++)
			{
				m_Data_Groupe_Sortie_Collection[lGroupe_Num] = lCOMETH_Data_Sortie_Groupe_Collection.Find((COMETH_Data_Sortie_Groupe aGroupe) => aGroupe.Index == m_RT_Data_Sortie_Groupe_E_Collection[lGroupe_Num].Index);
			}	
			
			lCOMETH_Data_Sortie_Groupe_Collection = null;
		
			// The handlers are attached only around Post_Traitement so that the Cadenceur events
			// it raises reach them. Left attached, later events would read the fields nulled
			// below.
			Cadenceur.OnEndHour     += Post_Traitement_Horaire;
			Cadenceur.OnFinalization+= Post_Traitement_Final;

			COMETH_Pool_PostPro_RT.PostPro_RT.Post_Traitement();

			Cadenceur.OnEndHour     -= Post_Traitement_Horaire;
			Cadenceur.OnFinalization-= Post_Traitement_Final;

			// on libère les ressources potentiellement lourdes
			m_Data_Groupe_Sortie_Collection = null;
			m_Data_Zone_Sortie_Collection = null;
			m_RT_Data_Sortie_Groupe_E_Collection = null;
			m_RT_Data_Sortie_Zone_E_Collection = null;
		}

		/// <summary>
		/// Method called when an hour is finished. Enables the post treatment during the hourly calcul
		/// </summary>
		/// <param name="Sender">Sender of the event</param>
		/// <param name="e">Empty event arguments</param>
		private void Post_Traitement_Horaire(object Sender, EventArgs e)
		{
			// Index li lines up between the E zone list and m_Data_Zone_Sortie_Collection because
			// Run fills both in the same order.
			int lNb = m_RT_Data_Sortie_Zone_E_Collection.Count;
			for (int li = 0; li < lNb; li++)
			{
				m_PostPro_RT_Calcul_Zone_E.Post_Traitement_Horaire(m_RT_Data_Sortie_Zone_E_Collection[li], m_Data_Zone_Sortie_Collection[li]);
			}
		}

		/// <summary>
		/// Method called when the calcul is finished, enabling all possible post treatment.
		/// </summary>
		/// <param name="Sender">Sender of the event</param>
		/// <param name="e">Empty event arguments</param>
		private void Post_Traitement_Final(object Sender, EventArgs e)
		{
			int lNb = m_RT_Data_Sortie_Groupe_E_Collection.Count;		
			for (int li = 0; li < lNb; li++)
			{
				// Th_ERef processes every group, Th_EC only non-air-conditioned CE1 groups, and
				// Th_EB air-conditioned CE1 groups and CE2 groups. Any other mode processes none.
				if ((m_Mode_Calcul == E_Mode_de_calcul.Th_ERef)||
					(m_Mode_Calcul == E_Mode_de_calcul.Th_EC && m_RT_Data_Sortie_Groupe_E_Collection[li].O_Type_Groupe == E_Type_Groupe.CE1_Non_Climatise) ||
					(m_Mode_Calcul == E_Mode_de_calcul.Th_EB && m_RT_Data_Sortie_Groupe_E_Collection[li].O_Type_Groupe == E_Type_Groupe.CE1_Climatise) ||
					(m_Mode_Calcul == E_Mode_de_calcul.Th_EB && m_RT_Data_Sortie_Groupe_E_Collection[li].O_Type_Groupe == E_Type_Groupe.CE2))
				{
					m_PostPro_RT_Calcul_Groupe_E.Post_Traitement_Final(m_RT_Data_Sortie_Groupe_E_Collection[li], m_Data_Groupe_Sortie_Collection[li]);				
				}
			}			
		}
	}
}
