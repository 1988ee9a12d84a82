/*
 * Runs one time step of generation management. Run calls, in order, the primary distributions, the
 * demand totals and ratios, the operating temperatures, generator dispatch through
 * m_Gestion_Priorite_Fonctionnement_Generateur, auxiliary and loop consumption, the undersizing
 * counters, and finally the per-group sharing and broadcast of consumption. The _h_1 fields are
 * saved only after undersizing and sharing have used the current remainders. The Avec/Sans method
 * pairs either run a distribution collection or do nothing. Injecte_Data_Sortie copies ratios,
 * undersizing flags and authorisation values into the output records.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Entree.Bat;
using System.ComponentModel.Design;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Boucle_Solaire;

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    public partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
		internal delegate void Broadcast_Matrice_Conso(Dictionary<int, COMETH_Matrice_Consommation> aQ_cef);

		internal delegate void Broadcast_Qrep_Ch_Fr(double aQrep_Ch, double aQrep_Fr);

		internal delegate void Broadcast_Qreq(Dictionary<int, double> aQreq);

		internal delegate void Calcul_Demande_energie_par_groupe();

		protected delegate void Calcul_Ratio_Besoins_Chaud();

		public delegate void Calcul_Ratio_Besoins_Ecs();

		protected delegate void Calcul_Ratio_Besoins_Froid();

		protected delegate void Calcul_Temperatures_Fonctionnement_Generation_Chaud();

		protected delegate void Calcul_Temperatures_Fonctionnement_Generation_Froid();

		private delegate void Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste();

		private delegate void Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste();

		private delegate void Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste();

		private delegate void Gestion_Cascade_Avec_Sans_Chauffage();

		private delegate void Gestion_Cascade_Avec_Sans_Ecs();

		private delegate void Gestion_Cascade_Avec_Sans_Refroidissement();

		public delegate void Gestion_Priorite_Fonctionnement_Generateur();

		private delegate void Gestion_Sans_Priorite_Avec_Sans_Chauffage();

		private delegate void Gestion_Sans_Priorite_Avec_Sans_Ecs();

		private delegate void Gestion_Sans_Priorite_Avec_Sans_Refroidissement();

		/// <summary>
		/// Same no-argument shape as the Run_Avec_/Run_Sans_ methods below, so either one fits.
		/// </summary>
		protected delegate void Run_Dist_Primaire_Chaud();

		public delegate void Run_Dist_Primaire_ECS();

		protected delegate void Run_Dist_Primaire_Froid();

		/// <summary>
		/// Alternating dispatch for generators serving both Fr and Ecs. Each generator in
		/// m_List_Pos_Gen_Fr_Ecs first takes the remaining Ecs demand at full time ratio, then the
		/// remaining Fr demand in the time left over. Whatever it leaves becomes the demand for the
		/// next generator.
		/// </summary>
		private void Gestion_Alterne_Fonctionnement_Generateur_Refroidissement_Et_ECS()
		{
			int index = 0;
			double qReq_Fr = 0.0;
			double qRep_Fr = 0.0;
			double ratio_Fr = 0.0;
			double qReq_Ecs = 0.0;
			double qRep_Ecs = 0.0;
			double ratio_Ecs = 0.0;
			double nb_Assemblage = 1.0;
			// Requested and remaining values both start at the totals, so if no generator runs,
			// the whole demand is left as remainder.
			qReq_Ecs = m_Q_req_Ecs_Tot_AR;
			qRep_Ecs = m_Q_req_Ecs_Tot_AR;
			qReq_Fr = m_Q_req_Fr_Tot_AR;
			qRep_Fr = m_Q_req_Fr_Tot_AR;
			// Returns only when neither Aut_eff_gen_fr nor Id_encl_e equals 1, leaving m_Q_rep_Fr
			// and m_Q_rep_Ecs as they were.
			if (m_Saison_Generation.Aut_eff_gen_fr != 1 && m_Dist_Primaire_ECS_Collection.Id_encl_e != 1)
			{
				return;
			}
			foreach (int pos_Gen in m_List_Pos_Gen_Fr_Ecs)
			{
				IMoteur_Generateur generateur = m_Generateur_Collection[pos_Gen];
				// The threshold uses m_Pngen_Fr_Ecs at index+1, so that list needs one more entry
				// than there are positions. Below the threshold the switch counter counts down,
				// floored at 0; at or above it, the counter resets to m_Nbasculement. With
				// m_Nbasculement 3, one high step followed by low steps gives 3, 2, 1, 0: the
				// generator keeps running for two low steps and stops on the third.
				if (qReq_Fr + qReq_Ecs < generateur.Data.Rdim * m_Pngen_Fr_Ecs[index + 1])
				{
					m_Nb_Basculements_Generateurs[generateur] = Math.Max(0, --m_Nb_Basculements_Generateurs[generateur]);
				}
				else
				{
					m_Nb_Basculements_Generateurs[generateur] = m_Nbasculement;
				}
				// A zero counter skips the generator entirely and passes both demands on to the
				// next one.
				if (m_Nb_Basculements_Generateurs[generateur] > 0)
				{
					nb_Assemblage = 1.0;
					// Generators missing from m_Nb_Assemblage_Generateurs_Base_Appoint count as
					// one unit.
					if (m_Nb_Assemblage_Generateurs_Base_Appoint.ContainsKey(generateur))
					{
						nb_Assemblage = m_Nb_Assemblage_Generateurs_Base_Appoint[generateur];
					}
					ratio_Ecs = 1.0;
					(generateur as IMoteur_Service_ECS).Run_Ecs(qReq_Ecs / nb_Assemblage, m_Theta_Aval_Ecs, ratio_Ecs);
					qRep_Ecs = generateur.Qrest * nb_Assemblage;
					qReq_Ecs = qRep_Ecs;
					(generateur as IMoteur_Service_ECS).Q_Cef_Ecs.Multiply(nb_Assemblage);
					m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (generateur as IMoteur_Service_ECS).Q_Cef_Ecs);
					m_Phi_Vc_Tot += generateur.Phi_vc * nb_Assemblage;
					m_Qprelec_Tot += generateur.Qprelec * nb_Assemblage;
					// Fr gets the time left after ECS: R_fonctecs 0.4 gives ratio_Fr 0.6. A
					// triple-service generator that ran ECS also loses Rat_TempsdeBasculement_Fr,
					// while one that did not run ECS gets the full 1.0.
					if (generateur is IMoteur_Generateur_Thermodynamique_Triple_service)
					{
						if ((generateur as IMoteur_Service_ECS).R_fonctecs > 0.0)
						{
							ratio_Fr = 1.0 - (generateur as IMoteur_Service_ECS).R_fonctecs - (generateur as IMoteur_Generateur_Thermodynamique_Triple_service).Rat_TempsdeBasculement_Fr;
						}
						else
						{
							ratio_Fr = 1.0;
						}
					}
					else
					{
						ratio_Fr = 1.0 - (generateur as IMoteur_Service_ECS).R_fonctecs;
					}
					// There is no Fr run when ECS used all the time or when IdEcs_Seul is not 0.
					if (ratio_Fr > 0.0 && (generateur as IMoteur_Service_ECS).IdEcs_Seul == 0)
					{
						(generateur as IMoteur_Service_Refroidissement).Run_Fr(qReq_Fr / nb_Assemblage, m_Theta_Aval_Fr, ratio_Fr);
						qRep_Fr = generateur.Qrest * nb_Assemblage;
						qReq_Fr = qRep_Fr;
						(generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr.Multiply(nb_Assemblage);
						m_Q_Cef_Gen.Add(E_Fonction_Generateur.Refroidissement, (generateur as IMoteur_Service_Refroidissement).Q_Cef_Fr);
						m_Phi_Vc_Tot += generateur.Phi_vc * nb_Assemblage;
						m_Qprelec_Tot += generateur.Qprelec * nb_Assemblage;
					}
				}
				qRep_Ecs = qReq_Ecs;
				qRep_Fr = qReq_Fr;
				index++;
			}
			// These remainders are the demand still unmet after every generator.
			m_Q_rep_Fr = qRep_Fr;
			m_Q_rep_Ecs = qRep_Ecs;
		}

		protected virtual void Gestion_Priorite_Fonctionnement_Gen()
		{
			m_Gestion_Priorite_Fonctionnement_Generateur();
		}

		/// <summary>
		/// Counts consecutive calls with unmet demand (aQrep &gt; 0) and resets to 0 on any call
		/// without it. A count above 6 sets the short flag and above 72 the long one, so 7 calls in
		/// a row set m_Idsousdim_Court_Ch. Once set, neither flag is cleared by these methods.
		/// </summary>
		private void Sous_Dimensionnement_Generation_Ch_Ecs(double aQrep)
		{
			m_Nbsousdim_Ch = ((aQrep > 0.0) ? (m_Nbsousdim_Ch_h_1 + 1) : 0);
			if (m_Nbsousdim_Ch > 6)
			{
				m_Idsousdim_Court_Ch = true;
			}
			if (m_Nbsousdim_Ch > 72)
			{
				m_Idsousdim_Long_Ch = true;
			}
			// Saved so the next call continues the count from it.
			m_Nbsousdim_Ch_h_1 = m_Nbsousdim_Ch;
		}

		/// <summary>
		/// Same counting rule as the Ch/Ecs counter, applied to the Fr remainder.
		/// </summary>
		private void Sous_Dimensionnement_Generation_Fr(double aQrep)
		{
			m_Nbsousdim_Fr = ((aQrep > 0.0) ? (m_Nbsousdim_Fr_h_1 + 1) : 0);
			if (m_Nbsousdim_Fr > 6)
			{
				m_Idsousdim_Court_Fr = true;
			}
			if (m_Nbsousdim_Fr > 72)
			{
				m_Idsousdim_Long_Fr = true;
			}
			m_Nbsousdim_Fr_h_1 = m_Nbsousdim_Fr;
		}

		/// <summary>
		/// Adds W_rechauf_e of the primary ECS distribution to the ECS/Electricite cell of the
		/// generation consumption matrix.
		/// </summary>
		private void Calcul_Conso_Rechauf_Boucle_Dist1re_ECS()
		{
			m_Q_Cef_Gen[E_Fonction_Generateur.ECS, E_Id_En_Gen.Electricite] += m_Dist_Primaire_ECS_Collection.W_rechauf_e;
		}

		public void Run()
		{
			int valeur = Cadenceur.T_Simul.Valeur;
			m_Calcul_Dist_Primaire_ECS();
			m_Calcul_Dist_Primaire_Chaud();
			m_Calcul_Dist_Primaire_Froid();
			Calcul_Energie_Total_Requise();
			Calcul_Ratio_Besoins();
			Indicateur_Relance_Ch();
			Indicateur_Relance_Fr();
			Calcul_Theta_Ambiante();
			Calcul_Temp_Amont();
			m_Calcul_Temperatures_Fonctionnement_Generation_Chaud();
			Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_ECS();
			m_Calcul_Temperatures_Fonctionnement_Generation_Froid();
			// StartCalculGenerateur and FinishCalculGenerateur bracket the dispatch, and the
			// direct distribution runs between them when present.
			StartCalculGenerateur();
			Gestion_Priorite_Fonctionnement_Gen();
			// m_Dist_Raf_Direct is optional; null skips both its distribution run and its
			// consumption run.
			if (m_Dist_Raf_Direct != null)
			{
				m_Dist_Raf_Direct.Run_Distribution();
			}
			FinishCalculGenerateur();
			Calcul_Aux_Amont();
			Calcul_Conso_Rechauf_Boucle_Dist1re_ECS();
			// The Ch remainder counts only as far as Aut_eff_gen_ch allows: with that value at 0,
			// only the Ecs remainder feeds the Ch/Ecs undersizing counter.
			double aQrep = m_Q_rep_Ch * m_Saison_Generation.Aut_eff_gen_ch + m_Q_rep_Ecs;
			Sous_Dimensionnement_Generation_Ch_Ecs(aQrep);
			Sous_Dimensionnement_Generation_Fr(m_Q_rep_Fr);
			Repartition_Conso();
			// Saved last, so any use of the _h_1 fields earlier in this step still sees the
			// previous step's remainders.
			m_Q_rep_Ch_h_1 = m_Q_rep_Ch;
			m_Q_rep_Fr_h_1 = m_Q_rep_Fr;
			m_Q_rep_Ecs_h_1 = m_Q_rep_Ecs;
			if (m_Dist_Raf_Direct != null)
			{
				m_Dist_Raf_Direct.Run_Consommation();
			}
		}

		/// <summary>
		/// Each Avec/Sans pair offers one method that runs the matching distribution collection and
		/// one that does nothing.
		/// </summary>
		public void Run_Avec_Dist_Primaire_ECS()
		{
			m_Dist_Primaire_ECS_Collection.Run();
		}

		public void Run_Sans_Dist_Primaire_ECS()
		{
		}

		public void Run_Avec_Dist_Primaire_Chaud()
		{
			m_Dist_Primaire_Chaud_Collection.Run();
		}

		public void Run_Sans_Dist_Primaire_Chaud()
		{
		}

		public void Run_Avec_Dist_Primaire_Froid()
		{
			m_Dist_Primaire_Froid_Collection.Run();
		}

		public void Run_Sans_Dist_Primaire_Froid()
		{
		}

		/// <summary>
		/// Clears every group's matrix before the three per-service calculations refill it, so the
		/// previous step's values do not carry over. Each group's Cef matrix is then copied into
		/// the Cep matrix with the same key, so m_Q_Cep_gr must hold every key of m_Q_Cef_gr.
		/// </summary>
		private void Repartition_Conso()
		{
			foreach (int gr in m_List_Gr)
			{
				m_Q_Cef_gr[gr].Clear();
			}
			Calcul_Demande_energie_par_groupe_Chaud();
			Calcul_Demande_energie_par_groupe_Froid();
			Calcul_Demande_energie_par_groupe_Ecs();
			foreach (KeyValuePair<int, COMETH_Matrice_Consommation> q_Cef in m_Q_Cef_gr)
			{
				q_Cef.Value.CopyToCep(m_Q_Cep_gr[q_Cef.Key]);
			}
			// Events fire only when there are subscribers; Broadcast_Qrep carries only the Ch and
			// Fr remainders, not Ecs.
			Broadcast_Cef?.Invoke(m_Q_Cef_gr);
			Broadcast_Qrep?.Invoke(m_Q_rep_Ch, m_Q_rep_Fr);
		}

		/// <summary>
		/// Fills this step's slot with the per-group ratios, the eight undersizing flags, and the
		/// authorisation values. The authorisation values go to every generator output, including
		/// generators inside the balloon assemblies.
		/// </summary>
		private void Injecte_Data_Sortie(object sender, EventArgs e)
		{
			int valeur = Cadenceur.T_Simul.Valeur;
			foreach (KeyValuePair<int, double> ratio_Ch in m_Rat_Bes_gr_Ch)
			{
				m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch[valeur].Add(ratio_Ch.Key, ratio_Ch.Value);
			}
			foreach (KeyValuePair<int, double> ratio_Fr in m_Rat_Bes_gr_Fr)
			{
				m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Fr[valeur].Add(ratio_Fr.Key, ratio_Fr.Value);
			}
			foreach (KeyValuePair<int, double> ratio_Ecs in m_Rat_Bes_gr_Ecs)
			{
				m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ecs[valeur].Add(ratio_Ecs.Key, ratio_Ecs.Value);
			}
			foreach (KeyValuePair<int, double> ratio_Ch_Ecs in m_Rat_Bes_gr_Ch_Ecs)
			{
				m_Data_Sortie_Gestion_Regulation_Generation.O_Rat_Bes_Gr_Ch_Ecs[valeur].Add(ratio_Ch_Ecs.Key, ratio_Ch_Ecs.Value);
			}
			// Undersizing flags are single values, not per-step arrays, so each write reports the
			// flag's state so far.
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch = Idsousdim_Court_Ch;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch = Idsousdim_Long_Ch;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr = Idsousdim_Court_Fr;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr = Idsousdim_Long_Fr;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Ch_BE = Idsousdim_Court_Ch_BE;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Ch_BE = Idsousdim_Long_Ch_BE;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Court_Fr_BE = Idsousdim_Court_Fr_BE;
			m_Data_Sortie_Gestion_Regulation_Generation.O_Idsousdim_Long_Fr_BE = Idsousdim_Long_Fr_BE;
			// Id_encl_e and both authorisation values are the same for every generator in a given
			// step.
			foreach (COMETH_Data_Sortie_Generateur data_Gen in m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
			{
				data_Gen.O_Autorisation_Gen_Ch[valeur] = m_Saison_Generation.Aut_eff_gen_ch;
				data_Gen.O_Autorisation_Gen_Fr[valeur] = m_Saison_Generation.Aut_eff_gen_fr;
				data_Gen.O_Id_encl_e[valeur] = m_Dist_Primaire_ECS_Collection.Id_encl_e;
			}
			foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre data_Ballon_Autre in m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
			{
				foreach (COMETH_Data_Sortie_Generateur data_Gen_Ballon in data_Ballon_Autre.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
				{
					data_Gen_Ballon.O_Id_encl_e[valeur] = m_Dist_Primaire_ECS_Collection.Id_encl_e;
					data_Gen_Ballon.O_Autorisation_Gen_Ch[valeur] = m_Saison_Generation.Aut_eff_gen_ch;
					data_Gen_Ballon.O_Autorisation_Gen_Fr[valeur] = m_Saison_Generation.Aut_eff_gen_fr;
				}
			}
			foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane data_Ballon_Instantane in m_Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
			{
				foreach (COMETH_Data_Sortie_Generateur data_Gen_Instantane in data_Ballon_Instantane.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
				{
					data_Gen_Instantane.O_Id_encl_e[valeur] = m_Dist_Primaire_ECS_Collection.Id_encl_e;
					data_Gen_Instantane.O_Autorisation_Gen_Ch[valeur] = m_Saison_Generation.Aut_eff_gen_ch;
					data_Gen_Instantane.O_Autorisation_Gen_Fr[valeur] = m_Saison_Generation.Aut_eff_gen_fr;
				}
			}
		}
    }
}
