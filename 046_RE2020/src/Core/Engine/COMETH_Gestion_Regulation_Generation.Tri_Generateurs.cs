/*
 * Builds and orders, for one generation regulation node, the lists of generator positions that
 * serve heating (Ch), cooling (Fr) and domestic hot water (Ecs), and computes how loads are shared
 * among distributions and generators. A position is the zero-based index of a generator in
 * m_Generateur_Collection, counted in collection order. The Tri_Generateur_* methods and the
 * nominal-power ratio method append positions to shared list fields without clearing them. The
 * sorting methods only reorder the positions already in those lists, so they have an effect only
 * after the lists are filled. Priority and power sorts reorder the same lists, so the last of the
 * two to run decides the order.
 */
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
	/// <summary>
	/// Régulation des générateurs récupérer et géré les différentes températures / débit s'écoulant dans le circuit primaire pour chaque générateur / ballon de stockage raccordé a celui-ci
	/// </summary>
	internal partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
	{
		#region methodes

		/// <summary>
		/// Makes two passes per service: it first sums every distribution's Adess, then stores each
		/// distribution's own Adess divided by that sum at the distribution's Index. For example,
		/// heating distributions with Adess 300 and 100 give ratios 0.75 and 0.25. When every area
		/// of a service is zero, the division is 0/0, which gives NaN in double arithmetic.
		/// </summary>
		private void Calcul_Ratio_Repartition_Surfaciques()
		{
			double m_Adess_Dist_Primaire_Chaud = 0;
			double m_Adess_Dist_Primaire_Froid = 0;
			double m_Adess_Dist_Primaire_ECS = 0;

			// The totals must be complete before the second group of loops divides by them, which
			// is why the summing and the ratio loops are kept separate.
			foreach (IMoteur_Distribution_Intergroupe_Chaud m_Moteur_dist in this.m_Dist_Primaire_Chaud_Collection)
				m_Adess_Dist_Primaire_Chaud += m_Moteur_dist.Ges_Reg_Primaire_Chaud.Adess;

			foreach (COMETH_Distribution_Intergroupe_Froid m_Moteur_dist in this.m_Dist_Primaire_Froid_Collection)
				m_Adess_Dist_Primaire_Froid += m_Moteur_dist.Ges_Reg_Primaire_Froid.Adess;

			foreach (IMoteur_Distribution_Intergroupe_ECS m_moteur_dist in this.m_Dist_Primaire_ECS_Collection)
				m_Adess_Dist_Primaire_ECS += m_moteur_dist.Adess_e;

			foreach (IMoteur_Distribution_Intergroupe_Chaud m_Moteur_dist in this.m_Dist_Primaire_Chaud_Collection)
				this.m_Rat_Surf_Dess_Ch[m_Moteur_dist.Index] = m_Moteur_dist.Ges_Reg_Primaire_Chaud.Adess / m_Adess_Dist_Primaire_Chaud;

			foreach (COMETH_Distribution_Intergroupe_Froid m_Moteur_dist in this.m_Dist_Primaire_Froid_Collection)
				this.m_Rat_Surf_Dess_Fr[m_Moteur_dist.Index] = m_Moteur_dist.Ges_Reg_Primaire_Froid.Adess / m_Adess_Dist_Primaire_Froid;

			foreach (IMoteur_Distribution_Intergroupe_ECS m_Moteur_dist in this.m_Dist_Primaire_ECS_Collection)
				this.m_Rat_Surf_Dess_Ecs[m_Moteur_dist.Index] = m_Moteur_dist.Adess_e / m_Adess_Dist_Primaire_ECS;

			// Only the heating and ECS areas are combined here; cooling area is left out of this
			// total.
			this.m_A_dess_Ch_ECS = m_Adess_Dist_Primaire_Chaud + m_Adess_Dist_Primaire_ECS;
		}

		/// <summary>
		/// Makes a first pass over all generators that adds each one's nominal power times
		/// Data.Rdim to the running total of every service it provides, and records its position
		/// with a placeholder ratio of 0. A second pass replaces each placeholder with the
		/// generator's weighted power divided by the service total. Example: heating generators
		/// with Pn 20 and 10 and Rdim 1 and 2 both weigh 20, the total is 40, and each ratio is
		/// 0.5. The totals are added onto fields and are not reset in this method.
		/// </summary>
		protected void Calcul_Ratio_Repartitions_Puissances_Nominales_Generateurs()
		{
			int i = 0;

			foreach (IMoteur_Generateur m_Moteur_Generateur in this.m_Generateur_Collection)
			{
				// A multi-service generator passes several of these tests and is counted in each
				// matching service. The cast assumes the generator implements that service's
				// interface.
				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
				   || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
				{
					//On Utilise le Rdim car on raisonne en terme de puissance reseau
					this.m_Pngen_Tot_Ch += ((IMoteur_Service_Chauffage)m_Moteur_Generateur).Pn_Gen_Ch * m_Moteur_Generateur.Data.Rdim;
					this.m_Rat_Pngen_Ch.Add(i, 0.0);

					this.m_List_Pos_Gen_Ch.Add(i);
				}

				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
				   || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
				{
					this.m_Pngen_Tot_Fr += ((IMoteur_Service_Refroidissement)m_Moteur_Generateur).Pn_Gen_Fr * m_Moteur_Generateur.Data.Rdim;
					this.m_Rat_Pngen_Fr.Add(i, 0.0);

					this.m_List_Pos_Gen_Fr.Add(i);
				}

				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
								 || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
				{
					this.m_Pngen_Tot_Ecs += ((IMoteur_Service_ECS)m_Moteur_Generateur).Pn_Gen_Ecs * m_Moteur_Generateur.Data.Rdim;
					this.m_Rat_Pngen_Ecs.Add(i, 0.0);

					this.m_List_Pos_Gen_Ecs.Add(i);
				}
				// i advances for every generator, matched or not, so it stays equal to the
				// generator's index in the collection.
				i++;
			}

			// Each ratio recomputes the same weighted power used in the total, so the ratios over
			// the listed positions add up to the share of that total.
			foreach (int j in m_List_Pos_Gen_Ch)
				this.m_Rat_Pngen_Ch[j] = this.m_Generateur_Collection[j].Data.Rdim * ((IMoteur_Service_Chauffage)this.m_Generateur_Collection[j]).Pn_Gen_Ch / this.m_Pngen_Tot_Ch;

			foreach (var j in m_List_Pos_Gen_Fr)
				this.m_Rat_Pngen_Fr[j] = this.m_Generateur_Collection[j].Data.Rdim * ((IMoteur_Service_Refroidissement)this.m_Generateur_Collection[j]).Pn_Gen_Fr / this.m_Pngen_Tot_Fr;

			foreach (var j in m_List_Pos_Gen_Ecs)
				this.m_Rat_Pngen_Ecs[j] = this.m_Generateur_Collection[j].Data.Rdim * ((IMoteur_Service_ECS)this.m_Generateur_Collection[j]).Pn_Gen_Ecs / this.m_Pngen_Tot_Ecs;
		}

		/// <summary>
		/// Returns true for the four operating modes that include heating.
		/// </summary>
		private bool Is_Chauffage(RT_Types_Fonctionnements_Generateur aId_Fou_Gen)
		{
			if (aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage ||
			   aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
			   aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement ||
			   aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Returns true for the three operating modes that include ECS.
		/// </summary>
		private bool Is_ECS(RT_Types_Fonctionnements_Generateur aId_Fou_Gen)
		{
			if (aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS ||
				aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
				aId_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Fills the heating, cooling and ECS position lists. A generator that serves both heating
		/// and ECS goes into the heating list only when it is not in m_Generateurs_Base_Appoint_CH.
		/// It goes into the ECS list only when it is not in m_Generateurs_Base_Appoint_ECS.
		/// Example: a Chauffage_et_ECS generator listed only in the heating base/backup set lands
		/// in the ECS list alone. Cooling has no such exclusion.
		/// </summary>
		private void Tri_Generateur_Ch_Fr_Ecs()
		{
			// Ajout des générateurs chauffage
			int mm = 0;
			foreach (IMoteur_Generateur m_Moteur_Generateur in this.m_Generateur_Collection)
			{

				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage
								 || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
								 || (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS && !this.m_Generateurs_Base_Appoint_CH.Contains(m_Moteur_Generateur))
								 || (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS && !this.m_Generateurs_Base_Appoint_CH.Contains(m_Moteur_Generateur)))
					this.m_List_Pos_Gen_Ch.Add(mm);

				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement
								 || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
								 || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
					this.m_List_Pos_Gen_Fr.Add(mm);

				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS
				|| (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS && !this.m_Generateurs_Base_Appoint_ECS.Contains(m_Moteur_Generateur))
				|| (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS && !this.m_Generateurs_Base_Appoint_ECS.Contains(m_Moteur_Generateur)))
					this.m_List_Pos_Gen_Ecs.Add(mm);

				mm++;
			}
		}

		/// <summary>
		/// Collects only pure Chauffage_et_ECS generators; the three-service mode is not included
		/// here.
		/// </summary>
		private void Tri_Generateur_Ch_Ecs()
		{
			int mm = 0;
			foreach (IMoteur_Generateur m_Moteur_Generateur in this.m_Generateur_Collection)
			{
				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
					this.m_List_Pos_Gen_Ch_Ecs.Add(mm);
				mm++;
			}
		}

		/// <summary>
		/// The first pass puts both the dual and the three-service modes into
		/// m_List_Pos_Gen_Ch_Ecs, which is the same list that Tri_Generateur_Ch_Ecs fills. The
		/// second pass puts only the three-service mode into m_List_Pos_Gen_Fr_Ecs.
		/// </summary>
		private void Tri_Generateur_MultiPoste_Ch_Fr_Ecs()
		{
			int mm = 0;
			foreach (IMoteur_Generateur m_Moteur_Generateur in this.m_Generateur_Collection)
			{
				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
					this.m_List_Pos_Gen_Ch_Ecs.Add(mm);

				mm++;
			}

			// The counter is reset so the second pass yields collection indexes again.
			mm = 0;
			foreach (IMoteur_Generateur m_Moteur_Generateur in this.m_Generateur_Collection)
			{
				if (m_Moteur_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
					this.m_List_Pos_Gen_Fr_Ecs.Add(mm);
				mm++;
			}
		}

		private void Tri_Generateurs_Ch_Ecs_Selon_Puissances_Nominales()
		{
			int i = 0, temp3 = 0;
			double temp2 = 0;
			// The array has one slot more than the list, and that extra last slot stays 0. It is
			// allocated even when the list is empty, giving a single-slot array.
			this.m_Pngen_Ch_Ecs = new double[(this.m_List_Pos_Gen_Ch_Ecs.Count + 1)];
			if (m_List_Pos_Gen_Ch_Ecs.Count != 0)
			{
				//Remplissage du tableau
				foreach (int j in this.m_List_Pos_Gen_Ch_Ecs)
				{
					// The key is the heating nominal power, not an ECS power.
					this.m_Pngen_Ch_Ecs[i] = ((IMoteur_Service_Chauffage)this.m_Generateur_Collection[j]).Pn_Gen_Ch;
					i++;
				}

				//Tri par echange du tableau
				for (int k = 0; k < this.m_List_Pos_Gen_Ch_Ecs.Count - 1; k++)
				{
					for (int l = k + 1; l < this.m_List_Pos_Gen_Ch_Ecs.Count; l++)
					{
						if (this.m_Pngen_Ch_Ecs[k] < this.m_Pngen_Ch_Ecs[l])
						{
							temp2 = this.m_Pngen_Ch_Ecs[l];
							this.m_Pngen_Ch_Ecs[l] = this.m_Pngen_Ch_Ecs[k];
							this.m_Pngen_Ch_Ecs[k] = temp2;

							temp3 = this.m_List_Pos_Gen_Ch_Ecs[l];
							this.m_List_Pos_Gen_Ch_Ecs[l] = this.m_List_Pos_Gen_Ch_Ecs[k];
							this.m_List_Pos_Gen_Ch_Ecs[k] = temp3;
						}
					}
				}
			}
		}

		private void Tri_Generateurs_Fr_Ecs_Selon_Puissances_Nominales()
		{
			int i = 0, temp3 = 0;
			double temp2 = 0;
			// The array is sized to Count + 1, leaving a trailing zero as in the heating/ECS
			// version.
			this.m_Pngen_Fr_Ecs = new double[(this.m_List_Pos_Gen_Fr_Ecs.Count + 1)];
			if (m_List_Pos_Gen_Fr_Ecs.Count != 0)
			{
				//Remplissage du tableau
				foreach (int j in this.m_List_Pos_Gen_Fr_Ecs)
				{
					// The key is the cooling nominal power of each cooling/ECS generator.
					this.m_Pngen_Fr_Ecs[i] = ((IMoteur_Service_Refroidissement)this.m_Generateur_Collection[j]).Pn_Gen_Fr;
					i++;
				}

				//Tri par echange du tableau
				for (int k = 0; k < this.m_List_Pos_Gen_Fr_Ecs.Count - 1; k++)
				{
					for (int l = k + 1; l < this.m_List_Pos_Gen_Fr_Ecs.Count; l++)
					{
						if (this.m_Pngen_Fr_Ecs[k] < this.m_Pngen_Fr_Ecs[l])
						{
							temp2 = this.m_Pngen_Fr_Ecs[l];
							this.m_Pngen_Fr_Ecs[l] = this.m_Pngen_Fr_Ecs[k];
							this.m_Pngen_Fr_Ecs[k] = temp2;

							temp3 = this.m_List_Pos_Gen_Fr_Ecs[l];
							this.m_List_Pos_Gen_Fr_Ecs[l] = this.m_List_Pos_Gen_Fr_Ecs[k];
							this.m_List_Pos_Gen_Fr_Ecs[k] = temp3;
						}
					}
				}
			}
		}

		/// <summary>
		/// Tri des generateurs par ordre de priorité (plus l'index de priorite est petit plus le generateur a de l'imortance))
		/// </summary>
		private void Tri_Generateurs_Selon_Priorite()
		{
			// Orders each service list by ascending priority index, with a separate counter i, i2
			// and i3 for each service's array.
			int i = 0, i2 = 0, i3 = 0, temp = 0, temp2 = 0;
			int[] m_PrioCh = new int[this.m_List_Pos_Gen_Ch.Count];
			int[] m_PrioFr = new int[this.m_List_Pos_Gen_Fr.Count];
			int[] m_PrioEcs = new int[this.m_List_Pos_Gen_Ecs.Count];

			if (m_List_Pos_Gen_Ch.Count != 0)
			{
				//Remplissage du tableau
				foreach (int j in this.m_List_Pos_Gen_Ch)
				{
					if (this.m_Generateur_Collection[j].Data is IData_Service_Chauffage)
					{
						// A priority of 0 stops the simulation with a SimulationException that
						// names the generator.
						if (((IData_Service_Chauffage)this.m_Generateur_Collection[j].Data).Idpriorite_Ch != 0)
							m_PrioCh[i] = ((IData_Service_Chauffage)this.m_Generateur_Collection[j].Data).Idpriorite_Ch;
						else
							throw new SimulationException("le generateur nommé : " + this.m_Generateur_Collection[j].Data.Name + " a un un index de priorité en chaud nul!");
					}
					else if (this.m_Generateur_Collection[j].Data is NORBEMEX_Data_Assemblage_Ballon)
					{
						if (((NORBEMEX_Data_Assemblage_Ballon)this.m_Generateur_Collection[j].Data).Idpriorite_Ch != 0)
							m_PrioCh[i] = ((NORBEMEX_Data_Assemblage_Ballon)this.m_Generateur_Collection[j].Data).Idpriorite_Ch;
						else
							throw new SimulationException("le generateur nommé : " + this.m_Generateur_Collection[j].Data.Name + " a un un index de priorité en chaud nul!");
					}
					i++;
				}

				//Tri par echange du tableau
				for (int k = 0; k < this.m_List_Pos_Gen_Ch.Count - 1; k++)
				{
					for (int l = k + 1; l < this.m_List_Pos_Gen_Ch.Count; l++)
					{
						// The comparison uses >, so the smallest index moves to the front.
						// Example: priorities 3, 1 and 2 reorder the positions to the order 1, 2,
						// 3.
						if (m_PrioCh[k] > m_PrioCh[l])
						{
							temp2 = m_PrioCh[l];
							m_PrioCh[l] = m_PrioCh[k];
							m_PrioCh[k] = temp2;

							temp = this.m_List_Pos_Gen_Ch[l];
							this.m_List_Pos_Gen_Ch[l] = this.m_List_Pos_Gen_Ch[k];
							this.m_List_Pos_Gen_Ch[k] = temp;
						}
					}
				}
			}
			if (m_List_Pos_Gen_Fr.Count != 0)
			{
				//Remplissage du tableau
				foreach (int m in this.m_List_Pos_Gen_Fr)
				{
					// The cooling data is cast to IData_Service_Refroidissement with no type test,
					// unlike the heating and ECS branches.
					if (((IData_Service_Refroidissement)this.m_Generateur_Collection[m].Data).Idpriorite_Fr != 0)
						m_PrioFr[i2] = ((IData_Service_Refroidissement)this.m_Generateur_Collection[m].Data).Idpriorite_Fr;
					else
						throw new SimulationException("le generateur nommé : " + this.m_Generateur_Collection[m].Data.Name + " a un un index de priorité en froid nul!");

					i2++;
				}

				//Tri par echange du tableau
				for (int l = 0; l < this.m_List_Pos_Gen_Fr.Count - 1; l++)
				{
					for (int m = l + 1; m < this.m_List_Pos_Gen_Fr.Count; m++)
					{
						if (m_PrioFr[l] > m_PrioFr[m])
						{
							temp2 = m_PrioFr[m];
							m_PrioFr[m] = m_PrioFr[l];
							m_PrioFr[l] = temp2;

							temp = this.m_List_Pos_Gen_Fr[m];
							this.m_List_Pos_Gen_Fr[m] = this.m_List_Pos_Gen_Fr[l];
							this.m_List_Pos_Gen_Fr[l] = temp;
						}
					}
				}
			}
			if (m_List_Pos_Gen_Ecs.Count != 0)
			{
				//Remplissage du tableau
				foreach (int p in this.m_List_Pos_Gen_Ecs)
				{
					if (this.m_Generateur_Collection[p].Data is IData_Service_ECS)
					{
						if (((IData_Service_ECS)this.m_Generateur_Collection[p].Data).Idpriorite_Ecs != 0)
							m_PrioEcs[i3] = ((IData_Service_ECS)this.m_Generateur_Collection[p].Data).Idpriorite_Ecs;
						else
							throw new SimulationException("le generateur nommé : " + this.m_Generateur_Collection[p].Data.Name + " a un un index de priorité en ECS nul!");
					}
					// This is a second independent if rather than else if, so data matching both
					// types takes the storage-tank value last.
					if (this.m_Generateur_Collection[p].Data is NORBEMEX_Data_Assemblage_Ballon)
					{
						if (((NORBEMEX_Data_Assemblage_Ballon)this.m_Generateur_Collection[p].Data).Idpriorite_Ecs != 0)
							m_PrioEcs[i3] = ((NORBEMEX_Data_Assemblage_Ballon)this.m_Generateur_Collection[p].Data).Idpriorite_Ecs;
						else
							throw new SimulationException("le generateur nommé : " + this.m_Generateur_Collection[p].Data.Name + " a un un index de priorité en ECS nul!");
					}
					i3++;
				}

				//Tri par echange du tableau
				for (int r = 0; r < this.m_List_Pos_Gen_Ecs.Count - 1; r++)
				{
					for (int s = r + 1; s < this.m_List_Pos_Gen_Ecs.Count; s++)
					{
						if (m_PrioEcs[r] > m_PrioEcs[s])
						{
							temp2 = m_PrioEcs[s];
							m_PrioEcs[s] = m_PrioEcs[r];
							m_PrioEcs[r] = temp2;

							temp = this.m_List_Pos_Gen_Ecs[s];
							this.m_List_Pos_Gen_Ecs[s] = this.m_List_Pos_Gen_Ecs[r];
							this.m_List_Pos_Gen_Ecs[r] = temp;
						}
					}
				}
			}
		}

		/// <summary>
		/// Tri des générateurs par puissance nominale (plus la puissance est importante plus il a de l'importance).
		/// </summary>
		private void Tri_Generateurs_Selon_Puissances_Nominales()
		{
			int i = 0, i2 = 0, i3 = 0, temp = 0;
			double temp2 = 0;
			// These arrays are rebuilt on each call with one extra trailing zero slot. After
			// sorting, m_Pngen_Ch[k] holds the power of the generator at m_List_Pos_Gen_Ch[k], and
			// likewise for Fr and Ecs.
			this.m_Pngen_Ch = new double[(this.m_List_Pos_Gen_Ch.Count + 1)];
			this.m_Pngen_Fr = new double[(this.m_List_Pos_Gen_Fr.Count + 1)];
			this.m_Pngen_Ecs = new double[(this.m_List_Pos_Gen_Ecs.Count + 1)];

			if (m_List_Pos_Gen_Ch.Count != 0)
			{
				//Remplissage du tableau
				foreach (int j in this.m_List_Pos_Gen_Ch)
				{
					this.m_Pngen_Ch[i] = ((IMoteur_Service_Chauffage)this.m_Generateur_Collection[j]).Pn_Gen_Ch;
					i++;
				}

				//Tri par echange du tableau
				for (int k = 0; k < this.m_List_Pos_Gen_Ch.Count - 1; k++)
				{
					for (int l = k + 1; l < this.m_List_Pos_Gen_Ch.Count; l++)
					{
						// The comparison uses <, so the largest nominal power moves to the front,
						// the reverse of the priority sort.
						if (this.m_Pngen_Ch[k] < this.m_Pngen_Ch[l])
						{
							temp2 = this.m_Pngen_Ch[l];
							this.m_Pngen_Ch[l] = this.m_Pngen_Ch[k];
							this.m_Pngen_Ch[k] = temp2;

							temp = this.m_List_Pos_Gen_Ch[l];
							this.m_List_Pos_Gen_Ch[l] = this.m_List_Pos_Gen_Ch[k];
							this.m_List_Pos_Gen_Ch[k] = temp;
						}
					}
				}
			}
			if (m_List_Pos_Gen_Fr.Count != 0)
			{
				//Remplissage du tableau
				foreach (int m in this.m_List_Pos_Gen_Fr)
				{
					this.m_Pngen_Fr[i2] = ((IMoteur_Service_Refroidissement)this.m_Generateur_Collection[m]).Pn_Gen_Fr;
					i2++;
				}

				//Tri par echange du tableau
				for (int l = 0; l < this.m_List_Pos_Gen_Fr.Count - 1; l++)
				{
					for (int m = l + 1; m < this.m_List_Pos_Gen_Fr.Count; m++)
					{
						// The cooling list is ordered by cooling power with the same
						// swap-in-lockstep rule.
						if (this.m_Pngen_Fr[l] < this.m_Pngen_Fr[m])
						{
							temp2 = this.m_Pngen_Fr[m];
							this.m_Pngen_Fr[m] = this.m_Pngen_Fr[l];
							this.m_Pngen_Fr[l] = temp2;

							temp = this.m_List_Pos_Gen_Fr[m];
							this.m_List_Pos_Gen_Fr[m] = this.m_List_Pos_Gen_Fr[l];
							this.m_List_Pos_Gen_Fr[l] = temp;
						}
					}
				}
			}
			if (m_List_Pos_Gen_Ecs.Count != 0)
			{
				//Remplissage du tableau
				foreach (int p in this.m_List_Pos_Gen_Ecs)
				{
					this.m_Pngen_Ecs[i3] = ((IMoteur_Service_ECS)this.m_Generateur_Collection[p]).Pn_Gen_Ecs;
					i3++;
				}

				//Tri par echange du tableau
				for (int r = 0; r < this.m_List_Pos_Gen_Ecs.Count - 1; r++)
				{
					for (int s = r + 1; s < this.m_List_Pos_Gen_Ecs.Count; s++)
					{
						// The ECS list is ordered by ECS nominal power; Pn_Gen_Ecs comes from the
						// IMoteur_Service_ECS cast.
						if (this.m_Pngen_Ecs[r] < this.m_Pngen_Ecs[s])
						{
							temp2 = this.m_Pngen_Ecs[s];
							this.m_Pngen_Ecs[s] = this.m_Pngen_Ecs[r];
							this.m_Pngen_Ecs[r] = temp2;

							temp = this.m_List_Pos_Gen_Ecs[s];
							this.m_List_Pos_Gen_Ecs[s] = this.m_List_Pos_Gen_Ecs[r];
							this.m_List_Pos_Gen_Ecs[r] = temp;
						}
					}
				}
			}
		}
		#endregion
	}
}
