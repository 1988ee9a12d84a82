// Brought from 046_RE2020 (Core/Engine/COMETH_Saison_Generation.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;



namespace COMETH
{
	/// <summary>
	/// Collects the heating and cooling authorisations of the groups served by one generator and
	/// merges them with a maximum. Once every known group has reported in a round, it raises the
	/// matching end-of-calculation event with the generator id.
	/// </summary>
	public class COMETH_Saison_Generation : COMETH_Objet
	{
		private int m_Idraccord_Reseau_Gen;

		/// <summary>
		/// Each served group id maps to 1. Get_Autorisations_* multiply a group's authorisation by
		/// this value and read it with the indexer, so a group id never registered by
		/// Transfert_Data throws KeyNotFoundException.
		/// </summary>
		private Dictionary<int, int> m_id_desservi_ch;
		private Dictionary<int, int> m_id_desservi_fr;

		/// <summary>
		/// Latest authorisation received from each group. Transfert_Data seeds heating entries with
		/// 1 and cooling entries with 0.
		/// </summary>
		private Dictionary<int, int> m_Saison_Ch_Gr;
		private Dictionary<int, int> m_Saison_Fr_Gr;

		/// <summary>
		/// Distinct group ids whose received flags are cleared at the start of each round.
		/// </summary>
		private List<int> m_Groupe_Fr;
		private List<int> m_Groupe_Ch;

		public event D_OnFinCalculAutorisation OnFinCalculAutorisationChaud;
		public event D_OnFinCalculAutorisation OnFinCalculAutorisationFroid;
		public delegate void D_OnFinCalculAutorisation(int aIndexGen);

		int m_Id_Gen;
		/// <summary>
		/// Static, so it counts instances built across all generators; each constructor reads it
		/// and then adds 1.
		/// </summary>
		static int m_Count = 0;
		/// <summary>
		/// Starting values are heating allowed and cooling not; Init restores them in some modes.
		/// </summary>
		int m_autorisation_gen_ch = 1;
		int m_autorisation_gen_fr = 0;
		bool m_First_Passage_ch = true;
		bool m_First_Passage_fr = true;
		/// <summary>
		/// Per-group flags for the current round; a round ends when no entry is false.
		/// </summary>
		Dictionary<int, bool> m_HasReceivedChFromGroupe;
		Dictionary<int, bool> m_HasReceivedFrFromGroupe;

		//*********************************************************************************************//
        // INIT
        //*********************************************************************************************//
        public COMETH_Saison_Generation(NORBEMEX_Gestion_Regulation_Generation aGestion_Regulation_Generation, int aId_Gen)
            : base()
        {
			gh = m_Count;
            m_Count += 1;

			m_Groupe_Fr = new List<int>(0);
			m_Groupe_Ch = new List<int>(0);

			m_HasReceivedChFromGroupe = new Dictionary<int, bool>();
			m_HasReceivedFrFromGroupe = new Dictionary<int, bool>();

            m_Saison_Ch_Gr = new Dictionary<int, int>(0);
            m_Saison_Fr_Gr = new Dictionary<int, int>(0);

            m_id_desservi_ch = new Dictionary<int, int>(0);
            m_id_desservi_fr = new Dictionary<int, int>(0);

            m_Id_Gen = aId_Gen;

			m_Idraccord_Reseau_Gen = aGestion_Regulation_Generation.Idraccord_Reseau_Gen;

			// Runs last because it fills the dictionaries and lists created above.
			Transfert_Data(aGestion_Regulation_Generation);
        }


		//--- Getters
		public int Idraccord_Reseau_Gen
		{
			get { return m_Idraccord_Reseau_Gen; }
		}

		// Getter optimisation
		public int Aut_eff_gen_fr
		{
			get { return m_autorisation_gen_fr; }
			set { m_autorisation_gen_fr = value; }
		}

		public int Aut_eff_gen_ch
		{
			get { return m_autorisation_gen_ch; }
			set { m_autorisation_gen_ch = value; }
		}

		public Dictionary<int, int> Saison_Ch_Gr
		{
			get { return m_Saison_Ch_Gr; }
		}

		public Dictionary<int, int> Saison_Fr_Gr
		{
			get { return m_Saison_Fr_Gr; }
		}

		//********************//
		//  TRANSFERT DATA
		//********************//
		private void Transfert_Data(NORBEMEX_Gestion_Regulation_Generation aGestion_Regulation_Generation)
		{
			//General---
            aGestion_Regulation_Generation.IDist_Primaire_Chaud_iterator.Reset();
            IEnumerator<NORBEMEX_Distribution_CTA_Chaud> l_olIdist_cta_chaud_prim_gen;
			IEnumerator<NORBEMEX_Distribution_Intergroupe_Froid> l_olIdist_cta_froid_prim_gen;
			IEnumerator<NORBEMEX_Distribution_CTA_Froid> l_olIdist_cta_froid_gen;

            // The argument must be a COMETH_Data_Gestion_Regulation_Generation or this cast
            // throws. A null primary heating collection skips only this first source of groups.
            if (((COMETH_Data_Gestion_Regulation_Generation)aGestion_Regulation_Generation).Dist_Primaire_Chaud_Collection != null)
            {
                foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud currentIntergroupeChaud in ((COMETH_Data_Gestion_Regulation_Generation)aGestion_Regulation_Generation).Dist_Primaire_Chaud_Collection)
                {
					currentIntergroupeChaud.Ges_Reg_Primaire_Chaud.IDist_Second_Chaud_iterator.Reset();

                    foreach (COMETH_Data_Distribution_Groupe_Chaud currenDistSecondChaud in currentIntergroupeChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                    {
                        // Because these are indexer assignments, a group reached through several
                        // distributions is stored once; the Contains check keeps the list distinct
                        // as well.
                        m_id_desservi_ch[currenDistSecondChaud.Id_Gr] = 1;
                        m_Saison_Ch_Gr[currenDistSecondChaud.Id_Gr] = 1;

                        m_HasReceivedChFromGroupe[currenDistSecondChaud.Id_Gr] = false;
						if (!m_Groupe_Ch.Contains(currenDistSecondChaud.Id_Gr)) {m_Groupe_Ch.Add(currenDistSecondChaud.Id_Gr)  ;}
                    }

                }

            }
            // Second heating source: the CTA heating distributions, whose tuples carry the group
            // id in Item1.
            l_olIdist_cta_chaud_prim_gen = aGestion_Regulation_Generation.IDist_CTA_Chaud_iterator;
			l_olIdist_cta_chaud_prim_gen.Reset();
			while (l_olIdist_cta_chaud_prim_gen.MoveNext())
			{
				foreach (Tuple<int, int> currentTuple in l_olIdist_cta_chaud_prim_gen.Current.List_Id_Gr_Ven)
				{
					Int32 currentIdentifiant = currentTuple.Item1;
					m_id_desservi_ch[currentIdentifiant] = 1;
					m_Saison_Ch_Gr[currentIdentifiant] = 1;

					m_HasReceivedChFromGroupe[currentIdentifiant] = false;
					if (!m_Groupe_Ch.Contains(currentIdentifiant)) {m_Groupe_Ch.Add(currentIdentifiant)  ;}
				}
			}

			// Cooling groups come from the secondary distributions under each primary cold
			// distribution and from the cold CTA tuples below, and they all start with
			// authorisation 0.
			l_olIdist_cta_froid_prim_gen = aGestion_Regulation_Generation.IDist_Primaire_Froid_iterator;
			l_olIdist_cta_froid_prim_gen.Reset();
			while (l_olIdist_cta_froid_prim_gen.MoveNext())
            {
                IEnumerator<NORBEMEX_Distribution_Groupe_Froid> l_olIdist_fr = l_olIdist_cta_froid_prim_gen.Current.IGes_Reg_Primaire_Froid.IDist_Second_Froid_iterator;
                l_olIdist_fr.Reset();
                while (l_olIdist_fr.MoveNext())
                {
					m_id_desservi_fr[l_olIdist_fr.Current.Id_Gr] = 1;
                    m_Saison_Fr_Gr[l_olIdist_fr.Current.Id_Gr] = 0;

                    m_HasReceivedFrFromGroupe[l_olIdist_fr.Current.Id_Gr] = false;
					if (!m_Groupe_Fr.Contains(l_olIdist_fr.Current.Id_Gr)) {m_Groupe_Fr.Add(l_olIdist_fr.Current.Id_Gr)  ;}
                }
            }

			l_olIdist_cta_froid_gen = aGestion_Regulation_Generation.IDist_CTA_Froid_iterator;
			l_olIdist_cta_froid_gen.Reset();
			while (l_olIdist_cta_froid_gen.MoveNext())
			{
				foreach (Tuple<int, int> currentTuple in l_olIdist_cta_froid_gen.Current.List_Id_Gr_Ven)
				{
					Int32 currentIdentifiant = currentTuple.Item1;
					m_id_desservi_fr[currentIdentifiant] = 1;
					m_Saison_Fr_Gr[currentIdentifiant] = 0;

					m_HasReceivedFrFromGroupe[currentIdentifiant] = false;
					if (!m_Groupe_Fr.Contains(currentIdentifiant)) {m_Groupe_Fr.Add(currentIdentifiant) ;}
				}
			}
            
        }

		//*********************************************************************************************//
        // INITIALISATION
        //*********************************************************************************************//  
		internal void Init()
		{
			// Only CalculC and CalculE_Hiver reset the permissions; other modes keep their current values.
			switch (Climat.Mode.Valeur)
			{
				case E_Mode_de_calcul.CalculC:
					// These modes start with heating allowed and cooling forbidden.
					m_autorisation_gen_ch = 1;
					m_autorisation_gen_fr = 0;
					break;

				case E_Mode_de_calcul.CalculE_Hiver:
					m_autorisation_gen_ch = 1;
					m_autorisation_gen_fr = 0;
					break;
			}
		}

		//*********************************************************************************************//
        // CALCUL
        //*********************************************************************************************//  

		public void Get_Autorisations_Chaud(Int32 aAutorisationChaud, Int32 aId_groupe)
        {
			// The first call of a round clears every group's received flag and drops the aggregate
			// to 0, so the result reflects only this round. Example with groups 3 and 7: group 3
			// sends 0 and the aggregate stays 0; group 7 sends 1, giving max(0, 1 × 1) = 1. All
			// flags are then true, the event fires, and the next call opens a new round.
			if (m_First_Passage_ch)
			{
                foreach(int item in m_Groupe_Ch)
				{
					m_HasReceivedChFromGroupe[item] = false;
				}
                m_autorisation_gen_ch = 0;				
				m_First_Passage_ch = false;
			}

			
			m_Saison_Ch_Gr[aId_groupe] = aAutorisationChaud;
			// The aggregate is a maximum over groups, so one authorising group is enough. A repeat
			// call from the same group before the round ends overwrites its entry without ending
			// the round.
			m_autorisation_gen_ch = Math.Max(m_autorisation_gen_ch, aAutorisationChaud * m_id_desservi_ch[aId_groupe]);

			m_HasReceivedChFromGroupe[aId_groupe] = true;
            
            // vérifier qu'on a bien validé toutes les valeurs
            if (!m_HasReceivedChFromGroupe.ContainsValue(false))
            { 
                OnFinCalculAutorisationChaud(m_Id_Gen);
				// Re-arming the first-pass flag after the event makes the next call start a fresh
				// round.
				m_First_Passage_ch = true;
            }

        }

		public void Get_Autorisations_Froid(Int32 aAutorisationFroid, Int32 aId_groupe)
        {
			if (m_First_Passage_fr)
			{
				// Same round logic as heating, applied to the cooling dictionaries and list.
				m_autorisation_gen_fr = 0;
				m_First_Passage_fr = false;
                foreach(int item in m_Groupe_Fr)
				{
					m_HasReceivedFrFromGroupe[item] = false;
				}
			}

			m_Saison_Fr_Gr[aId_groupe] = aAutorisationFroid;
			m_autorisation_gen_fr = Math.Max(m_autorisation_gen_fr, aAutorisationFroid * m_id_desservi_fr[aId_groupe]);

			m_HasReceivedFrFromGroupe[aId_groupe] = true;

			// vérifier qu'on a bien validé toutes les valeurs
			if (!m_HasReceivedFrFromGroupe.ContainsValue(false))
			{
                // Fires only when every cooling group registered by Transfert_Data has reported
                // since the round opened.
                OnFinCalculAutorisationFroid(m_Id_Gen);
				m_First_Passage_fr = true;
			}

        }

	}
}
