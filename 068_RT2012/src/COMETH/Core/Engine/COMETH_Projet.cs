// Brought from 046_RE2020 (Core/Engine/COMETH_Projet.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Moteur.Event_Raiser;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using COMETH.Moteur.Gen.Parking;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using COMETH.Moteur.Emi.Emetteur_ECS;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_Froid;
using RT2012.Extensions.Distribution_Groupe_ECS;
using COMETH.Moteur.Bat.Zone;
using COMETH.Moteur.Bat.Baie;
using RT2012.Extensions.PlugOut;
using COMETH.Moteur.Bat.Groupe;
using COMETH.Moteur.Eex.Masque;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Data.Sortie.Data_Parking;
using COMETH.Moteur.Gen.Gestion_Regulation_Generation;
using COMETH.Moteur.Emi.Emetteur;
using COMETH.Moteur.Dis.Distribution_Groupe;
using COMETH.Data.Sortie.Emi.Data_Echangeur_EG;
using COMETH.Moteur.Sto.Eau_Chaude;
using COMETH.Moteur.Bat.Batiment;

namespace COMETH
{
	/// <summary>
	/// Builds the engine model of one project from its input data and runs it hour by hour.
	/// Transfert_Data creates buildings, masks, PV, generations, PCAD and parkings, then links each
	/// group to the generation, distribution, emitter and buffer-space objects that serve it
	/// through broadcast delegates. Initialize finishes the setup, and DoStep raises the hourly
	/// steps in a fixed order until the timer reaches its end.
	/// </summary>
	public class COMETH_Projet : COMETH_Objet
	{
		public string Output_Directory { get; private set; }

		internal COMETH_Batiment_Collection Batiment_Collection { get; private set; }

		internal COMETH_PV_install_Collection PV_Install_Collection { get; private set; }

		internal COMETH_Masque_Collection Masque_Collection { get; private set; }

		public COMETH_Data_Sortie_Projet Data_Sortie_Projet { get; private set; }

		/// <summary>
		/// Hourly consumption step, chosen once at the end of Transfert_Data from the calculation
		/// mode and called by DoStep.
		/// </summary>
		private COMETH_Projet.Delegate_Calcul_Consommations D_Calcul_Consommations;

		internal COMETH_Event_Raiser Event_Raiser { get; private set; }

		internal COMETH_Generation_Collection Generation_Collection { get; private set; }

		internal COMETH_PCAD_Collection PCAD_Collection { get; private set; }

		internal COMETH_Ventilation_Mecanique_Collection Ventilation_Mecanique_Projet_Collection { get; private set; }

		internal COMETH_Distribution_Evacuation_EG_Intergroupe_Collection Distribution_Intergroupe_Evacuation_EG_Collection { get; private set; }

		internal COMETH_Parking_Collection Parking_Collection { get; private set; }

		/// <summary>
		/// Raised once per hour by Calcul_Consommations_C. During wiring, one
		/// Pertes_Recuperable.Run per non-virtual group is subscribed, in group order.
		/// </summary>
		private event EventHandler OnCalculPertes;

		internal virtual void CalculPertes(EventArgs e)
		{
			// The handler list is copied to a local so the null test and the call use the same
			// list; with no subscriber nothing happens.
			EventHandler calculPertes = this.OnCalculPertes;
			if (calculPertes != null)
			{
				calculPertes(this, e);
			}
		}

		/// <summary>
		/// Only some collections exist after construction. Masque_Collection and
		/// PV_Install_Collection stay null until Transfert_Data, which also replaces
		/// Batiment_Collection and Parking_Collection with new ones.
		/// </summary>
		public COMETH_Projet()
		{
			this.Batiment_Collection = new COMETH_Batiment_Collection();
			this.Generation_Collection = new COMETH_Generation_Collection();
			this.Event_Raiser = new COMETH_Event_Raiser();
			this.Ventilation_Mecanique_Projet_Collection = new COMETH_Ventilation_Mecanique_Collection();
			this.PCAD_Collection = new COMETH_PCAD_Collection();
			this.Parking_Collection = new COMETH_Parking_Collection();
		}

		/// <summary>
		/// Order matters throughout. Buildings must exist before the project ventilation list is
		/// gathered, and that list must exist before generations receive it. Generations, PCAD and
		/// buildings must all exist before the wiring loop links them, and the wiring must finish
		/// before buffer spaces and generation shares are computed. An unknown PCAD type, an
		/// unconnected buffer space, a missing generation building or an unsupported mode ends the
		/// transfer with an exception.
		/// </summary>
		private void Transfert_Data(COMETH_Data_Projet aProjet, COMETH_Data_Sortie_Projet aData_Sortie_Projet)
		{
			this.Data_Sortie_Projet = aData_Sortie_Projet;
			// Running sums of emitter Rat_eff for one group on one primary, reset at the start of
			// each primary in the heating and cooling loops.
			double ratioEmetteursChaud = 0.0;
			double ratioEmetteursFroid = 0.0;
			// Centralised ECS primaries whose decentralised secondaries have already been cloned,
			// so the cloning runs once per primary and not once per group.
			HashSet<IMoteur_Distribution_Intergroupe_ECS> primairesEcsClonees = new HashSet<IMoteur_Distribution_Intergroupe_ECS>();
			this.Batiment_Collection = new COMETH_Batiment_Collection();
			this.Data_Sortie_Projet.Index = aProjet.Index;
			this.Data_Sortie_Projet.Name = aProjet.Name;
			this.Data_Sortie_Projet.Altitude = this.Climat.CorrAlt;
			this.Data_Sortie_Projet.Zone_Climatique_Ete = this.Climat.Zone_Climatique_Ete;
			this.Data_Sortie_Projet.Zone_Climatique_Hiver = this.Climat.Zone_Climatique_Hiver;
			IEnumerator<NORBEMEX_Batiment> iBatiment_iterator = aProjet.IBatiment_iterator;
			// Orientation angles are given to the environment before its Reset call, and before
			// any building, mask or PV object is attached to it.
			this.EnvironnementProcheDuProjet.Alpha = aProjet.Ori_Alpha.ToArray();
			this.EnvironnementProcheDuProjet.Beta = aProjet.Ori_Beta.ToArray();
			this.EnvironnementProcheDuProjet.Reset();
			iBatiment_iterator.Reset();
			if (iBatiment_iterator != null)
			{
				while (iBatiment_iterator.MoveNext())
				{
					COMETH_Data_Sortie_Batiment cometh_Data_Sortie_Batiment = new COMETH_Data_Sortie_Batiment();
					// Each building gets its own output record, filled with the engine object's
					// Index and Name and added to the project output in the same order as the
					// building list.
					COMETH_Batiment cometh_Batiment = new COMETH_Batiment(iBatiment_iterator.Current, cometh_Data_Sortie_Batiment, this, this.Cadenceur.Index);
					cometh_Data_Sortie_Batiment.Index = cometh_Batiment.Index;
					cometh_Data_Sortie_Batiment.Name = cometh_Batiment.Name;
					this.Batiment_Collection.Add(cometh_Batiment);
					this.Data_Sortie_Projet.Data_Sortie_Batiment_Collection.Add(cometh_Data_Sortie_Batiment);
					// The building's own transfer runs after it is added, with the shared
					// Event_Raiser that DoStep later uses for the hourly events.
					cometh_Batiment.Transfert_Data(iBatiment_iterator.Current, this.Event_Raiser);
				}
			}
			this.Masque_Collection = new COMETH_Masque_Collection();
			IEnumerator<NORBEMEX_Data_Masque> iMasque_iterator = aProjet.IMasque_iterator;
			iMasque_iterator.Reset();
			if (iMasque_iterator != null)
			{
				while (iMasque_iterator.MoveNext())
				{
					// Mask input types are tested in this order; an input that matches none of
					// them creates no engine mask.
					if (iMasque_iterator.Current is NORBEMEX_Masque_Horizontal)
					{
						this.Masque_Collection.Add(new COMETH_Masque_Horizontal((NORBEMEX_Masque_Horizontal)iMasque_iterator.Current));
					}
					else if (iMasque_iterator.Current is NORBEMEX_Masque_Vert_Droite)
					{
						this.Masque_Collection.Add(new COMETH_Masque_Vert_Droite((NORBEMEX_Masque_Vert_Droite)iMasque_iterator.Current));
					}
					else if (iMasque_iterator.Current is NORBEMEX_Masque_Vert_Gauche)
					{
						this.Masque_Collection.Add(new COMETH_Masque_Vert_Gauche((NORBEMEX_Masque_Vert_Gauche)iMasque_iterator.Current));
					}
					else if (iMasque_iterator.Current is NORBEMEX_Masque_Lointain_Azimutal)
					{
						this.Masque_Collection.Add(new COMETH_Masque_Lointain_Azimutal((NORBEMEX_Masque_Lointain_Azimutal)iMasque_iterator.Current));
					}
					else if (iMasque_iterator.Current is NORBEMEX_Masque_Lointain_Vertical)
					{
						this.Masque_Collection.Add(new COMETH_Masque_Lointain_Vertical((NORBEMEX_Masque_Lointain_Vertical)iMasque_iterator.Current));
					}
					// Runs for every mask input, matched or not, so Mat_Mask_Data can list more
					// indices than Masque_Collection holds masks.
					this.Masque_Collection.Mat_Mask_Data.Add(iMasque_iterator.Current.Index);
				}
			}
			int nombreOnduleurs = 0;
			this.PV_Install_Collection = new COMETH_PV_install_Collection();
			IEnumerator<NORBEMEX_PV_install> iPV_install_iterator = aProjet.IPV_install_iterator;
			if (iPV_install_iterator != null)
			{
				while (iPV_install_iterator.MoveNext())
				{
					this.PV_Install_Collection.Add(new COMETH_PV_install(iPV_install_iterator.Current));
					IEnumerator<NORBEMEX_Onduleur_PV> iOnduleur_PV_iterator = iPV_install_iterator.Current.IOnduleur_PV_iterator;
					if (iOnduleur_PV_iterator != null)
					{
						while (iOnduleur_PV_iterator.MoveNext())
						{
							COMETH_Data_Sortie_Onduleur item = new COMETH_Data_Sortie_Onduleur();
							this.Data_Sortie_Projet.Data_Sortie_Onduleur_Collection.Add(item);
							// Each inverter gets a new output record, added to the project output
							// in creation order, and is attached to the install just added at
							// index Count - 1.
							this.PV_Install_Collection[this.PV_Install_Collection.Count - 1].OnduleurPV_Collection.Add(new COMETH_Onduleur_PV(iOnduleur_PV_iterator.Current, item));
							nombreOnduleurs++;
							IEnumerator<NORBEMEX_Capteur_PV> iCapteur_PV_iterator = iOnduleur_PV_iterator.Current.ICapteur_PV_iterator;
							if (iCapteur_PV_iterator != null)
							{
								while (iCapteur_PV_iterator.MoveNext())
								{
									// Sensors go to the last inverter of the last install, which
									// are the ones created by the enclosing loops.
									this.PV_Install_Collection[this.PV_Install_Collection.Count - 1].OnduleurPV_Collection[this.PV_Install_Collection[this.PV_Install_Collection.Count - 1].OnduleurPV_Collection.Count - 1].CapteursPV_Collection.Add(new COMETH_Capteur_PV(iCapteur_PV_iterator.Current));
								}
							}
						}
					}
				}
			}
			// Masks and PV sensors must be built before this call, which copies them into the near
			// environment.
			this.Connexion_Projet_Env_Proche(aProjet);
			// Collects every zone's mechanical ventilation into one project list. Generations
			// receive this list in their transfer, and the CTA matching below searches it.
			foreach (COMETH_Batiment cometh_Batiment2 in this.Batiment_Collection)
			{
				foreach (COMETH_Zone cometh_Zone in cometh_Batiment2.Zone_Collection)
				{
					foreach (IMoteur_Ventilation_Mecanique item2 in cometh_Zone.Ventilation_Mecanique_Collection)
					{
						this.Ventilation_Mecanique_Projet_Collection.Add(item2);
					}
				}
			}
			IEnumerator<NORBEMEX_Generation> iGeneration_Iterator = aProjet.IGeneration_Iterator;
			while (iGeneration_Iterator.MoveNext())
			{
				COMETH_Data_Sortie_Generation cometh_Data_Sortie_Generation = new COMETH_Data_Sortie_Generation();
				cometh_Data_Sortie_Generation.Index = iGeneration_Iterator.Current.Index;
				cometh_Data_Sortie_Generation.Name = iGeneration_Iterator.Current.Name;
				this.Data_Sortie_Projet.Data_Sortie_Generation_Collection.Add(cometh_Data_Sortie_Generation);
				// The output record is created and registered before the engine generation, which
				// receives it in its constructor.
				COMETH_Generation cometh_Generation = new COMETH_Generation(iGeneration_Iterator.Current, cometh_Data_Sortie_Generation);
				this.Generation_Collection.Add(cometh_Generation);
				cometh_Generation.Transfert_Data(iGeneration_Iterator.Current, this.Ventilation_Mecanique_Projet_Collection, this.Batiment_Collection);
				// When any generation's season finishes computing its heating or cooling
				// authorisations, the whole collection recomputes its final ones.
				cometh_Generation.Gestion_Regulation_Generation.Saison_Generation.OnFinCalculAutorisationChaud += new COMETH_Saison_Generation.D_OnFinCalculAutorisation(this.Generation_Collection.Calcul_Final_Autorisations_Ch);
				cometh_Generation.Gestion_Regulation_Generation.Saison_Generation.OnFinCalculAutorisationFroid += new COMETH_Saison_Generation.D_OnFinCalculAutorisation(this.Generation_Collection.Calcul_Final_Autorisations_Fr);
			}
			IEnumerator<NORBEMEX_PCAD> iPCAD_Iterator = aProjet.IPCAD_Iterator;
			while (iPCAD_Iterator.MoveNext())
			{
				COMETH_Data_Sortie_PCAD cometh_Data_Sortie_PCAD = new COMETH_Data_Sortie_PCAD();
				cometh_Data_Sortie_PCAD.Index = iPCAD_Iterator.Current.Index;
				cometh_Data_Sortie_PCAD.Name = iPCAD_Iterator.Current.Name;
				this.Data_Sortie_Projet.Data_Sortie_PCAD_Collection.Add(cometh_Data_Sortie_PCAD);
				COMETH_PCAD cometh_PCAD;
				// Only the CESCI and CESCAI set-ups are accepted; any other type throws before the
				// PCAD is added.
				if (iPCAD_Iterator.Current.Type_PCAD == E_Type_PCAD.CESCI)
				{
					cometh_PCAD = new COMETH_PCAD_CESCI(iPCAD_Iterator.Current, cometh_Data_Sortie_PCAD, 0);
				}
				else if (iPCAD_Iterator.Current.Type_PCAD == E_Type_PCAD.CESCAI)
				{
					cometh_PCAD = new COMETH_PCAD_CESCAI(iPCAD_Iterator.Current, cometh_Data_Sortie_PCAD, 0);
				}
				else
				{
					throw new COMETH.SimulationException("Le montage PCAD n'est pas connu au niveau du moteur de calcul!");
				}
				cometh_PCAD.Transfert_Data(iPCAD_Iterator.Current, 1);
				this.PCAD_Collection.Add(cometh_PCAD);
			}
			this.Parking_Collection = new COMETH_Parking_Collection();
			IEnumerator<NORBEMEX_Parking> iParking_Iterator = aProjet.IParking_Iterator;
			while (iParking_Iterator.MoveNext())
			{
				COMETH_Data_Sortie_Parking cometh_Data_Sortie_Parking = new COMETH_Data_Sortie_Parking();
				COMETH_Parking cometh_Parking = new COMETH_Parking(iParking_Iterator.Current, cometh_Data_Sortie_Parking);
				// The parking's output Index is copied from the engine object after construction.
				// Parkings are only created and registered here.
				cometh_Data_Sortie_Parking.Index = cometh_Parking.Index;
				this.Parking_Collection.Add(cometh_Parking);
				this.Data_Sortie_Projet.Data_Sortie_Parking_Collection.Add(cometh_Data_Sortie_Parking);
			}
			// Wiring pass. For each real group, every generation and then every PCAD is searched
			// for distributions that serve it, and the group is registered and subscribed once per
			// owner. Virtual halls get no wiring here and take no part in the hourly loss event.
			foreach (COMETH_Batiment cometh_Batiment3 in this.Batiment_Collection)
			{
				foreach (COMETH_Zone cometh_Zone2 in cometh_Batiment3.Zone_Collection)
				{
					foreach (COMETH_Groupe cometh_Groupe in cometh_Zone2.Groupe_Collection)
					{
						if (!cometh_Groupe.Is_Hall_Virtuel)
						{
							// One loss handler per real group; CalculPertes raises it each hour
							// after the generations and PCAD have run.
							this.OnCalculPertes += new EventHandler(cometh_Groupe.Pertes_Recuperable.Run);
							using (COMETH_Generation_Collection.Enumerator generationEnumerator = this.Generation_Collection.GetEnumerator())
							{
								while (generationEnumerator.MoveNext())
								{
									COMETH_Generation cometh_Generation2 = generationEnumerator.Current;
									// These flags remember which season and consumption handlers
									// were already subscribed for this generation and group. A
									// group served by several distributions of one generation is
									// therefore subscribed once. Because the flags are recreated
									// per generation, a group gets one subscription for each
									// generation that serves it.
									Dictionary<int, bool> groupesSaisonChaud = new Dictionary<int, bool>();
									Dictionary<int, bool> groupesSaisonFroid = new Dictionary<int, bool>();
									Dictionary<int, bool> groupesConsoConnectes = new Dictionary<int, bool>();
									// Every real group starts with share 0 for every generation,
									// served or not. Shares of served groups are filled later,
									// only for generations with Pos_Gen 1.
									cometh_Generation2.Gestion_Regulation_Generation.Rat_Surf_Gen.Add(cometh_Groupe.Index, 0.0);
									foreach (IMoteur_Distribution_Intergroupe_ECS moteur_Distribution_Intergroupe_ECS in cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
									{
										foreach (IMoteur_Distribution_Groupe_ECS moteur_Distribution_Groupe_ECS in moteur_Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection)
										{
											// ECS: a secondary distribution serves the group when
											// its Id_Gr equals the group's Index.
											if (moteur_Distribution_Groupe_ECS.Id_Gr == cometh_Groupe.Index)
											{
												// The List_Gr check keeps each group once per
												// generation, with a single ambient-loss
												// subscription.
												if (!cometh_Generation2.List_Gr.Contains(cometh_Groupe.Index))
												{
													cometh_Generation2.List_Gr.Add(cometh_Groupe.Index);
													cometh_Generation2.Broadcast_Pertes_Gen_amb += new COMETH_Generation.Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_Gen_amb);
												}
												if (!cometh_Generation2.Gestion_Regulation_Generation.List_Gr_ECS.Contains(cometh_Groupe.Index))
												{
													cometh_Generation2.Gestion_Regulation_Generation.List_Gr_ECS.Add(cometh_Groupe.Index);
												}
												// The first time this primary meets the group, it
												// registers the group, subscribes its loss and
												// auxiliary-consumption receivers under the
												// primary's Index, opens zero ratios and adds the
												// group's Agr to Sum_Agr_e. Later secondaries of the
												// same group on this primary skip all of this.
												if (!moteur_Distribution_Intergroupe_ECS.List_Gr.Contains(cometh_Groupe.Index))
												{
													moteur_Distribution_Intergroupe_ECS.List_Gr.Add(cometh_Groupe.Index);
													moteur_Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.List_Gr.Add(cometh_Groupe.Index);
													cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection[moteur_Distribution_Intergroupe_ECS.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim_e));
													cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Broadcast_Conso_Prim_Collection[moteur_Distribution_Intergroupe_ECS.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
													moteur_Distribution_Intergroupe_ECS.Rat_Bes_Gr_Ecs.Add(cometh_Groupe.Index, 0.0);
													moteur_Distribution_Intergroupe_ECS.Rat_Surf_Gr_Ecs.Add(cometh_Groupe.Index, 0.0);
													moteur_Distribution_Intergroupe_ECS.Sum_Agr_e += cometh_Groupe.Agr;
												}
												moteur_Distribution_Groupe_ECS.Groupe = cometh_Groupe;
												// Subscribes Receive_Cef once per generation and
												// group; the identically guarded block after the
												// emitter search is skipped whenever this one has
												// run.
												if (!groupesConsoConnectes.ContainsKey(cometh_Groupe.Index))
												{
													cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Cef += new COMETH_Gestion_Regulation_Generation.Broadcast_Matrice_Conso(cometh_Groupe.Receive_Cef);
													// RE2020-only part left out: the per-group electricity-production broadcast (Qprelec), which 068's generation regulation does not share out.
													groupesConsoConnectes[cometh_Groupe.Index] = true;
												}
												foreach (COMETH_Emetteur_ECS cometh_Emetteur_ECS in cometh_Groupe.Emetteur_ECS_Collection)
												{
													// If several ECS emitters of the group share the
													// secondary's Id_Em, the last one in the list is
													// kept.
													if (moteur_Distribution_Groupe_ECS.Id_Em == cometh_Emetteur_ECS.Index)
													{
														moteur_Distribution_Groupe_ECS.Emetteur_ECS = cometh_Emetteur_ECS;
													}
												}
												if (!groupesConsoConnectes.ContainsKey(cometh_Groupe.Index))
												{
													cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Cef += new COMETH_Gestion_Regulation_Generation.Broadcast_Matrice_Conso(cometh_Groupe.Receive_Cef);
													// RE2020-only part left out: the per-group electricity-production broadcast (Qprelec), which 068's generation regulation does not share out.
													groupesConsoConnectes[cometh_Groupe.Index] = true;
												}
											}
										}
									}
									// Heating: groupeDesserviChaud and ratioEmetteursChaud are
									// reset for each primary, so each primary's Adess only counts
									// the emitters reached through it.
									foreach (IMoteur_Distribution_Intergroupe_Chaud cometh_Distribution_Intergroupe_Chaud in cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
									{
										bool groupeDesserviChaud = false;
										ratioEmetteursChaud = 0.0;
										foreach (IMoteur_Distribution_Groupe_Chaud moteur_Distribution_Groupe_Chaud in cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
										{
											// A direct secondary serves the group when its Id_Gr
											// matches; a CTA secondary is matched through
											// ventilation in the branch below.
											if (moteur_Distribution_Groupe_Chaud is COMETH_Distribution_Groupe_Chaud)
											{
												if (((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud).Id_Gr == cometh_Groupe.Index)
												{
													groupeDesserviChaud = true;
													if (!cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Ch.Contains(cometh_Groupe.Index))
													{
														cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Ch.Add(cometh_Groupe.Index);
													}
													if (!cometh_Generation2.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_Generation2.List_Gr.Add(cometh_Groupe.Index);
														cometh_Generation2.Broadcast_Pertes_Gen_amb += new COMETH_Generation.Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_Gen_amb);
													}
													if (!cometh_Distribution_Intergroupe_Chaud.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_Distribution_Intergroupe_Chaud.List_Gr.Add(cometh_Groupe.Index);
														cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection[cometh_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim));
														cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[cometh_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim));
														cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection[cometh_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
														cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Sum_Agr_Prim += cometh_Groupe.Agr;
														cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr.Add(cometh_Groupe.Index, 0.0);
														cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr.Add(cometh_Groupe.Index, 0.0);
														cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr.Add(cometh_Groupe.Index, 0.0);
													}
													// Keeps the highest network connection id among all
													// generations that serve the group.
													cometh_Groupe.Max_Id_Raccord_Reseau = Math.Max(cometh_Groupe.Max_Id_Raccord_Reseau, cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);
													// The season authorisation, heat request and Qrep
													// receivers are subscribed once per generation and
													// group, however many secondaries match.
													if (!groupesSaisonChaud.ContainsKey(cometh_Groupe.Index))
													{
														groupesSaisonChaud[cometh_Groupe.Index] = true;
														cometh_Groupe.Saison_Groupe.OnCalculSaison_Chaud += new COMETH_Saison_Groupe.D_OnNewSaison(cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Chaud);
														cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Qreq_Ch += new COMETH_Gestion_Regulation_Generation.Broadcast_Qreq(cometh_Groupe.Receive_Qreq_Ch);
														cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Qrep += new COMETH_Gestion_Regulation_Generation.Broadcast_Qrep_Ch_Fr(cometh_Groupe.Receive_Qrep);
													}
													if (!groupesConsoConnectes.ContainsKey(cometh_Groupe.Index))
													{
														cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Cef += new COMETH_Gestion_Regulation_Generation.Broadcast_Matrice_Conso(cometh_Groupe.Receive_Cef);
														// RE2020-only part left out: the per-group electricity-production broadcast (Qprelec), which 068's generation regulation does not share out.
														groupesConsoConnectes[cometh_Groupe.Index] = true;
													}
													// Looks up the emitter by the secondary's Id_Em
													// among the group's heating emitters. Its regulation
													// gets both the emitter and the group, and the
													// emitter's Rat_eff is added to this primary's
													// ratio.
													COMETH_Emetteur_Chaud cometh_Emetteur_Chaud = cometh_Groupe.Emetteur_chaud_Collection.Find(COMETH_Search<COMETH_Emetteur_Chaud>.AtIndex(((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud).Id_Em));
													((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud).Emetteur = cometh_Emetteur_Chaud;
													((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud).Groupe = cometh_Groupe;
													ratioEmetteursChaud += cometh_Emetteur_Chaud.Rat_eff;
												}
											}
											else if (moteur_Distribution_Groupe_Chaud is COMETH_Distribution_CTA_Chaud)
											{
												// CTA secondary: searches the project's double-flux
												// and extension ventilations for a blown-air item
												// that the group also holds, together with a pair
												// (group Index, ventilation Index) listed in
												// List_Id_Gr_Ven. Tuple equality compares both
												// components, so a newly built tuple finds a listed
												// one.
												using (COMETH_Ventilation_Mecanique_Collection.Enumerator ventilationEnumerator = this.Ventilation_Mecanique_Projet_Collection.GetEnumerator())
												{
													while (ventilationEnumerator.MoveNext())
													{
														IMoteur_Ventilation_Mecanique moteur_Ventilation_Mecanique = ventilationEnumerator.Current;
														if (moteur_Ventilation_Mecanique is COMETH_VMC_Double_Flux || moteur_Ventilation_Mecanique is COMETH_Centrale_Double_Flux_DAC || moteur_Ventilation_Mecanique is COMETH_Centrale_Double_Flux_DAV || moteur_Ventilation_Mecanique is IMoteur_Ventilation_Mecanique_Extension)
														{
															foreach (IMoteur_Ventil_Specifique_Souffle moteur_Ventil_Specifique_Souffle in moteur_Ventilation_Mecanique.Ventil_Specifique_Soufflage_Collection)
															{
																foreach (IMoteur_Ventil_Specifique_Souffle moteur_Ventil_Specifique_Souffle2 in cometh_Groupe.Ventil_Specifique_Souffle_Collection)
																{
																	List<Tuple<int, int>> list_Id_Gr_Ven = ((COMETH_Distribution_CTA_Chaud)moteur_Distribution_Groupe_Chaud).List_Id_Gr_Ven;
																	if (moteur_Ventil_Specifique_Souffle.Equals(moteur_Ventil_Specifique_Souffle2) && list_Id_Gr_Ven.Contains(new Tuple<int, int>(cometh_Groupe.Index, moteur_Ventilation_Mecanique.Index)))
																	{
																		groupeDesserviChaud = true;
																		if (!cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Ch.Contains(cometh_Groupe.Index))
																		{
																			cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Ch.Add(cometh_Groupe.Index);
																		}
																		if (!cometh_Generation2.List_Gr.Contains(cometh_Groupe.Index))
																		{
																			cometh_Generation2.List_Gr.Add(cometh_Groupe.Index);
																			cometh_Generation2.Broadcast_Pertes_Gen_amb += new COMETH_Generation.Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_Gen_amb);
																		}
																		if (!cometh_Distribution_Intergroupe_Chaud.List_Gr.Contains(cometh_Groupe.Index))
																		{
																			cometh_Distribution_Intergroupe_Chaud.List_Gr.Add(cometh_Groupe.Index);
																			cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection[cometh_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim));
																			cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[cometh_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim));
																			cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Broadcast_Conso_Prim_Collection[cometh_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
																			cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Sum_Agr_Prim += cometh_Groupe.Agr;
																			cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr.Add(cometh_Groupe.Index, 0.0);
																			cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr.Add(cometh_Groupe.Index, 0.0);
																			cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr.Add(cometh_Groupe.Index, 0.0);
																		}
																		cometh_Groupe.Max_Id_Raccord_Reseau = Math.Max(cometh_Groupe.Max_Id_Raccord_Reseau, cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);
																		if (!groupesSaisonChaud.ContainsKey(cometh_Groupe.Index))
																		{
																			groupesSaisonChaud[cometh_Groupe.Index] = true;
																			cometh_Groupe.Saison_Groupe.OnCalculSaison_Chaud += new COMETH_Saison_Groupe.D_OnNewSaison(cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Chaud);
																			cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Qreq_Ch += new COMETH_Gestion_Regulation_Generation.Broadcast_Qreq(cometh_Groupe.Receive_Qreq_Ch);
																			cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Qrep += new COMETH_Gestion_Regulation_Generation.Broadcast_Qrep_Ch_Fr(cometh_Groupe.Receive_Qrep);
																		}
																		if (!groupesConsoConnectes.ContainsKey(cometh_Groupe.Index))
																		{
																			cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Cef += new COMETH_Gestion_Regulation_Generation.Broadcast_Matrice_Conso(cometh_Groupe.Receive_Cef);
																			// RE2020-only part left out: the per-group electricity-production broadcast (Qprelec), which 068's generation regulation does not share out.
																			groupesConsoConnectes[cometh_Groupe.Index] = true;
																		}
																		if (!((COMETH_Gestion_Regulation_CTA_Chaud)((COMETH_Distribution_CTA_Chaud)moteur_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud).Groupe_Collection.Contains(cometh_Groupe))
																		{
																			((COMETH_Gestion_Regulation_CTA_Chaud)((COMETH_Distribution_CTA_Chaud)moteur_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud).Groupe_Collection.Add(cometh_Groupe);
																		}
																		((COMETH_Gestion_Regulation_CTA_Chaud)((COMETH_Distribution_CTA_Chaud)moteur_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud).Ventilation_Mecanique = moteur_Ventilation_Mecanique;
																		// A CTA feed counts the group as fully served. The
																		// ratio is set to 1.0, replacing any sum from direct
																		// emitters, and the regulation keeps the last
																		// matching ventilation.
																		ratioEmetteursChaud = 1.0;
																	}
																}
															}
														}
													}
													continue;
												}
											}
										}
										// Example: two emitters with Rat_eff 0.6 and 0.4 on a
										// group with Agr 100 add 100 to Adess. A group this
										// primary does not serve adds nothing.
										if (groupeDesserviChaud)
										{
											cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Adess += ratioEmetteursChaud * cometh_Groupe.Agr;
											cometh_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr[cometh_Groupe.Index] = 0.0;
										}
										// Need and served-area ratios per primary, opened once per
										// generation even when the primary serves no group.
										if (!cometh_Generation2.Gestion_Regulation_Generation.Rat_Bes_Gen_Ch.ContainsKey(cometh_Distribution_Intergroupe_Chaud.Index))
										{
											cometh_Generation2.Gestion_Regulation_Generation.Rat_Bes_Gen_Ch.Add(cometh_Distribution_Intergroupe_Chaud.Index, 0.0);
											cometh_Generation2.Gestion_Regulation_Generation.Rat_Surf_Dess_Ch.Add(cometh_Distribution_Intergroupe_Chaud.Index, 0.0);
										}
									}
									// Cooling mirrors heating with its own flag and ratio. It
									// subscribes the cold season and cold request receivers, but
									// no Qrep receiver.
									foreach (COMETH_Distribution_Intergroupe_Froid cometh_Distribution_Intergroupe_Froid in cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
									{
										bool groupeDesserviFroid = false;
										ratioEmetteursFroid = 0.0;
										foreach (IMoteur_Distribution_Groupe_Froid moteur_Distribution_Groupe_Froid in cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
										{
											if (moteur_Distribution_Groupe_Froid is COMETH_Distribution_Groupe_Froid)
											{
												if (((COMETH_Distribution_Groupe_Froid)moteur_Distribution_Groupe_Froid).Id_Gr == cometh_Groupe.Index)
												{
													groupeDesserviFroid = true;
													if (!cometh_Generation2.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_Generation2.List_Gr.Add(cometh_Groupe.Index);
														cometh_Generation2.Broadcast_Pertes_Gen_amb += new COMETH_Generation.Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_Gen_amb);
													}
													if (!cometh_Distribution_Intergroupe_Froid.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_Distribution_Intergroupe_Froid.List_Gr.Add(cometh_Groupe.Index);
														cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection[cometh_Distribution_Intergroupe_Froid.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim));
														cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[cometh_Distribution_Intergroupe_Froid.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim));
														cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection[cometh_Distribution_Intergroupe_Froid.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
														cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Sum_Agr_Prim += cometh_Groupe.Agr;
														cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Bes_Gr.Add(cometh_Groupe.Index, 0.0);
														cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Surf_Gr.Add(cometh_Groupe.Index, 0.0);
														cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Surf_Dess_Gr.Add(cometh_Groupe.Index, 0.0);
													}
													cometh_Groupe.Max_Id_Raccord_Reseau = Math.Max(cometh_Groupe.Max_Id_Raccord_Reseau, cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);
													if (!cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Fr.Contains(cometh_Groupe.Index))
													{
														cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Fr.Add(cometh_Groupe.Index);
													}
													if (!groupesSaisonFroid.ContainsKey(cometh_Groupe.Index))
													{
														groupesSaisonFroid[cometh_Groupe.Index] = true;
														cometh_Groupe.Saison_Groupe.OnCalculSaison_Froid += new COMETH_Saison_Groupe.D_OnNewSaison(cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Froid);
														cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Qreq_Fr += new COMETH_Gestion_Regulation_Generation.Broadcast_Qreq(cometh_Groupe.Receive_Qreq_Fr);
													}
													if (!groupesConsoConnectes.ContainsKey(cometh_Groupe.Index))
													{
														cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Cef += new COMETH_Gestion_Regulation_Generation.Broadcast_Matrice_Conso(cometh_Groupe.Receive_Cef);
														// RE2020-only part left out: the per-group electricity-production broadcast (Qprelec), which 068's generation regulation does not share out.
														groupesConsoConnectes[cometh_Groupe.Index] = true;
													}
													// Same emitter lookup as for heating, among the
													// group's cooling emitters; the Rat_eff values add
													// to the cooling ratio.
													COMETH_Emetteur_Froid cometh_Emetteur_Froid = cometh_Groupe.Emetteur_froid_Collection.Find(COMETH_Search<COMETH_Emetteur_Froid>.AtIndex(((COMETH_Distribution_Groupe_Froid)moteur_Distribution_Groupe_Froid).Id_Em));
													((COMETH_Gestion_Regulation_Groupe_Froid)((COMETH_Distribution_Groupe_Froid)moteur_Distribution_Groupe_Froid).Gestion_Regulation_Froid).Emetteur = cometh_Emetteur_Froid;
													((COMETH_Gestion_Regulation_Groupe_Froid)((COMETH_Distribution_Groupe_Froid)moteur_Distribution_Groupe_Froid).Gestion_Regulation_Froid).Groupe = cometh_Groupe;
													ratioEmetteursFroid += cometh_Emetteur_Froid.Rat_eff;
												}
											}
											else if (moteur_Distribution_Groupe_Froid is COMETH_Distribution_CTA_Froid)
											{
												using (COMETH_Ventilation_Mecanique_Collection.Enumerator ventilationEnumerator = this.Ventilation_Mecanique_Projet_Collection.GetEnumerator())
												{
													while (ventilationEnumerator.MoveNext())
													{
														IMoteur_Ventilation_Mecanique moteur_Ventilation_Mecanique2 = ventilationEnumerator.Current;
														if (moteur_Ventilation_Mecanique2 is COMETH_VMC_Double_Flux || moteur_Ventilation_Mecanique2 is COMETH_Centrale_Double_Flux_DAC || moteur_Ventilation_Mecanique2 is COMETH_Centrale_Double_Flux_DAV || moteur_Ventilation_Mecanique2 is IMoteur_Ventilation_Mecanique_Extension)
														{
															foreach (IMoteur_Ventil_Specifique_Souffle moteur_Ventil_Specifique_Souffle3 in moteur_Ventilation_Mecanique2.Ventil_Specifique_Soufflage_Collection)
															{
																foreach (IMoteur_Ventil_Specifique_Souffle moteur_Ventil_Specifique_Souffle4 in cometh_Groupe.Ventil_Specifique_Souffle_Collection)
																{
																	List<Tuple<int, int>> list_Id_Gr_Ven = ((COMETH_Distribution_CTA_Froid)moteur_Distribution_Groupe_Froid).List_Id_Gr_Ven;
																	if (moteur_Ventil_Specifique_Souffle3.Equals(moteur_Ventil_Specifique_Souffle4) && list_Id_Gr_Ven.Contains(new Tuple<int, int>(cometh_Groupe.Index, moteur_Ventilation_Mecanique2.Index)))
																	{
																		groupeDesserviFroid = true;
																		if (!cometh_Generation2.List_Gr.Contains(cometh_Groupe.Index))
																		{
																			cometh_Generation2.List_Gr.Add(cometh_Groupe.Index);
																			cometh_Generation2.Broadcast_Pertes_Gen_amb += new COMETH_Generation.Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_Gen_amb);
																		}
																		if (!cometh_Distribution_Intergroupe_Froid.List_Gr.Contains(cometh_Groupe.Index))
																		{
																			cometh_Distribution_Intergroupe_Froid.List_Gr.Add(cometh_Groupe.Index);
																			cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Prim_Collection[cometh_Distribution_Intergroupe_Froid.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim));
																			cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[cometh_Distribution_Intergroupe_Froid.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim));
																			cometh_Generation2.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Broadcast_Conso_Prim_Collection[cometh_Distribution_Intergroupe_Froid.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
																			cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Sum_Agr_Prim += cometh_Groupe.Agr;
																			cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Bes_Gr.Add(cometh_Groupe.Index, 0.0);
																			cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Surf_Gr.Add(cometh_Groupe.Index, 0.0);
																			cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Surf_Dess_Gr.Add(cometh_Groupe.Index, 0.0);
																		}
																		cometh_Groupe.Max_Id_Raccord_Reseau = Math.Max(cometh_Groupe.Max_Id_Raccord_Reseau, cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Idraccord_Reseau_Gen);
																		if (!cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Fr.Contains(cometh_Groupe.Index))
																		{
																			cometh_Generation2.Gestion_Regulation_Generation.List_Gr_Fr.Add(cometh_Groupe.Index);
																		}
																		if (!groupesSaisonFroid.ContainsKey(cometh_Groupe.Index))
																		{
																			groupesSaisonFroid[cometh_Groupe.Index] = true;
																			cometh_Groupe.Saison_Groupe.OnCalculSaison_Froid += new COMETH_Saison_Groupe.D_OnNewSaison(cometh_Generation2.Gestion_Regulation_Generation.Saison_Generation.Get_Autorisations_Froid);
																			cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Qreq_Fr += new COMETH_Gestion_Regulation_Generation.Broadcast_Qreq(cometh_Groupe.Receive_Qreq_Fr);
																		}
																		if (!groupesConsoConnectes.ContainsKey(cometh_Groupe.Index))
																		{
																			cometh_Generation2.Gestion_Regulation_Generation.Broadcast_Cef += new COMETH_Gestion_Regulation_Generation.Broadcast_Matrice_Conso(cometh_Groupe.Receive_Cef);
																			// RE2020-only part left out: the per-group electricity-production broadcast (Qprelec), which 068's generation regulation does not share out.
																			groupesConsoConnectes[cometh_Groupe.Index] = true;
																		}
																		if (!((COMETH_Gestion_Regulation_CTA_Froid)((COMETH_Distribution_CTA_Froid)moteur_Distribution_Groupe_Froid).Gestion_Regulation_Froid).Groupe_Collection.Contains(cometh_Groupe))
																		{
																			((COMETH_Gestion_Regulation_CTA_Froid)((COMETH_Distribution_CTA_Froid)moteur_Distribution_Groupe_Froid).Gestion_Regulation_Froid).Groupe_Collection.Add(cometh_Groupe);
																		}
																		((COMETH_Gestion_Regulation_CTA_Froid)((COMETH_Distribution_CTA_Froid)moteur_Distribution_Groupe_Froid).Gestion_Regulation_Froid).Ventilation_Mecanique = moteur_Ventilation_Mecanique2;
																		// As for heating, a CTA feed sets the ratio to 1.0
																		// and keeps the last matching ventilation.
																		ratioEmetteursFroid = 1.0;
																	}
																}
															}
														}
													}
													continue;
												}
											}
										}
										if (groupeDesserviFroid)
										{
											// Adds the served area weighted by the emitter ratio,
											// as in the heating branch.
											cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Adess += ratioEmetteursFroid * cometh_Groupe.Agr;
											cometh_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Rat_Surf_Dess_Gr[cometh_Groupe.Index] = 0.0;
										}
										if (!cometh_Generation2.Gestion_Regulation_Generation.Rat_Bes_Gen_Fr.ContainsKey(cometh_Distribution_Intergroupe_Froid.Index))
										{
											cometh_Generation2.Gestion_Regulation_Generation.Rat_Bes_Gen_Fr.Add(cometh_Distribution_Intergroupe_Froid.Index, 0.0);
											cometh_Generation2.Gestion_Regulation_Generation.Rat_Surf_Dess_Fr.Add(cometh_Distribution_Intergroupe_Froid.Index, 0.0);
										}
									}
									groupesSaisonChaud = null;
									groupesSaisonFroid = null;
								}
							}
							// PCAD pass for the same group: decentralised tanks first, then, for
							// CESCAI, the centralised tank.
							using (COMETH_PCAD_Collection.Enumerator pcadEnumerator = this.PCAD_Collection.GetEnumerator())
							{
								while (pcadEnumerator.MoveNext())
								{
									COMETH_PCAD cometh_PCAD2 = pcadEnumerator.Current;
									foreach (COMETH_Ballon_Decentralise_PCAD cometh_Ballon_Decentralise_PCAD in cometh_PCAD2.Ballon_Decentralise_PCAD_Collection)
									{
										foreach (IMoteur_Distribution_Intergroupe_ECS moteur_Distribution_Intergroupe_ECS2 in cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS_Collection)
										{
											foreach (IMoteur_Distribution_Groupe_ECS moteur_Distribution_Groupe_ECS2 in moteur_Distribution_Intergroupe_ECS2.Dist_Second_ECS_Collection)
											{
												// Links the secondary to the group. The group is
												// registered once in the PCAD, once in the tank and
												// once per primary, each time with its loss and
												// consumption subscriptions.
												if (moteur_Distribution_Groupe_ECS2.Id_Gr == cometh_Groupe.Index)
												{
													moteur_Distribution_Groupe_ECS2.Groupe = cometh_Groupe;
													if (!cometh_PCAD2.List_Gr_ECS.Contains(cometh_Groupe.Index))
													{
														cometh_PCAD2.List_Gr_ECS.Add(cometh_Groupe.Index);
														cometh_PCAD2.Broadcast_Pertes_PCAD_amb += new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_PCAD_amb);
														cometh_PCAD2.Broadcast_Conso_PCAD += new COMETH_PCAD.Broadcast_Conso(cometh_Groupe.Receive_Cef);
													}
													if (!cometh_Ballon_Decentralise_PCAD.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_Ballon_Decentralise_PCAD.List_Gr.Add(cometh_Groupe.Index);
														cometh_Ballon_Decentralise_PCAD.Broadcast_Pertes_PCAD_amb += new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_PCAD_amb);
													}
													if (!moteur_Distribution_Intergroupe_ECS2.List_Gr.Contains(cometh_Groupe.Index))
													{
														moteur_Distribution_Intergroupe_ECS2.List_Gr.Add(cometh_Groupe.Index);
														moteur_Distribution_Intergroupe_ECS2.Dist_Second_ECS_Collection.List_Gr.Add(cometh_Groupe.Index);
														cometh_Ballon_Decentralise_PCAD.Broadcast_Pertes_vc_Prim_distri_ecs += new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim_e);
														cometh_Ballon_Decentralise_PCAD.Broadcast_Conso_Prim_distri_ecs += new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp);
														// Primary loss and auxiliary receivers are
														// subscribed both on the tank's own ECS broadcasts
														// and on the collection's per-primary lists.
														cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection[moteur_Distribution_Intergroupe_ECS2.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim_e));
														cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection[moteur_Distribution_Intergroupe_ECS2.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
														moteur_Distribution_Intergroupe_ECS2.Rat_Bes_Gr_Ecs.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_ECS2.Rat_Surf_Gr_Ecs.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_ECS2.Sum_Agr_e += cometh_Groupe.Agr;
													}
												}
												foreach (COMETH_Emetteur_ECS cometh_Emetteur_ECS2 in cometh_Groupe.Emetteur_ECS_Collection)
												{
													if (moteur_Distribution_Groupe_ECS2.Id_Em == cometh_Emetteur_ECS2.Index)
													{
														moteur_Distribution_Groupe_ECS2.Emetteur_ECS = cometh_Emetteur_ECS2;
													}
												}
											}
										}
										// PCAD heating primaries: the group's emitters add their
										// Rat_eff to a ratio that is reset for each primary.
										foreach (IMoteur_Distribution_Intergroupe_Chaud moteur_Distribution_Intergroupe_Chaud in cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud_Collection)
										{
											ratioEmetteursChaud = 0.0;
											foreach (IMoteur_Distribution_Groupe_Chaud moteur_Distribution_Groupe_Chaud2 in moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
											{
												if (moteur_Distribution_Groupe_Chaud2 is COMETH_Distribution_Groupe_Chaud && ((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud2).Id_Gr == cometh_Groupe.Index)
												{
													((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud2).Gestion_Regulation_Chaud).Groupe = cometh_Groupe;
													if (!cometh_PCAD2.List_Gr_Chaud.Contains(cometh_Groupe.Index))
													{
														cometh_PCAD2.List_Gr_Chaud.Add(cometh_Groupe.Index);
													}
													if (!cometh_Ballon_Decentralise_PCAD.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_Ballon_Decentralise_PCAD.List_Gr.Add(cometh_Groupe.Index);
													}
													if (!moteur_Distribution_Intergroupe_Chaud.List_Gr.Contains(cometh_Groupe.Index))
													{
														moteur_Distribution_Intergroupe_Chaud.List_Gr.Add(cometh_Groupe.Index);
														cometh_Ballon_Decentralise_PCAD.Broadcast_Pertes_vc_Prim_distri_chaud += new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim);
														cometh_Ballon_Decentralise_PCAD.Broadcast_Conso_Prim_distri_chaud += new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp);
														cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection[moteur_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim));
														cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection[moteur_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Circ_Prim));
														cometh_Ballon_Decentralise_PCAD.Distribution_Intergroupe_Chaud_Collection.Broadcast_Conso_Prim_Collection[moteur_Distribution_Intergroupe_Chaud.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
														moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Sum_Agr_Prim += cometh_Groupe.Agr;
													}
													COMETH_Emetteur_Chaud cometh_Emetteur_Chaud2 = cometh_Groupe.Emetteur_chaud_Collection.Find(COMETH_Search<COMETH_Emetteur_Chaud>.AtIndex(((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud2).Id_Em));
													((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud2).Gestion_Regulation_Chaud).Emetteur = cometh_Emetteur_Chaud2;
													((COMETH_Gestion_Regulation_Chaud)((COMETH_Distribution_Groupe_Chaud)moteur_Distribution_Groupe_Chaud2).Gestion_Regulation_Chaud).Groupe = cometh_Groupe;
													ratioEmetteursChaud += cometh_Emetteur_Chaud2.Rat_eff;
												}
											}
											// Runs for every primary whether or not the group
											// matched. With no match the ratio is 0 and Adess is
											// unchanged, and the indexer assignment adds the group
											// with 0 if it was not listed yet.
											moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Adess += ratioEmetteursChaud * cometh_Groupe.Agr;
											moteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Rat_Surf_Dess_Gr[cometh_Groupe.Index] = 0.0;
										}
									}
									// For CESCAI set-ups, every decentralised secondary ECS
									// distribution is cloned into the centralised tank's
									// intergroup distributions, once per primary. The clones have zero
									// secondary lengths, while the decentralised originals keep theirs.
									if (cometh_PCAD2.Type_PCAD == E_Type_PCAD.CESCAI)
									{
										foreach (IMoteur_Distribution_Intergroupe_ECS moteur_Distribution_Intergroupe_ECS3 in cometh_PCAD2.Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection)
										{
											// HashSet.Add returns true only the first time. The
											// clones below are therefore made when the first real
											// group meets this centralised primary, and later
											// groups only find them already in place.
											if (primairesEcsClonees.Add(moteur_Distribution_Intergroupe_ECS3))
											foreach (COMETH_Ballon_Decentralise_PCAD cometh_Ballon_Decentralise_PCAD2 in cometh_PCAD2.Ballon_Decentralise_PCAD_Collection)
											{
												foreach (IMoteur_Distribution_Intergroupe_ECS moteur_Distribution_Intergroupe_ECS4 in cometh_Ballon_Decentralise_PCAD2.Distribution_Intergroupe_ECS_Collection)
												{
													foreach (IMoteur_Distribution_Groupe_ECS moteur_Distribution_Groupe_ECS3 in moteur_Distribution_Intergroupe_ECS4.Dist_Second_ECS_Collection)
													{
														COMETH_Distribution_Groupe_ECS cometh_Distribution_Groupe_ECS = ((COMETH_Distribution_Groupe_ECS)moteur_Distribution_Groupe_ECS3).Clone();
														cometh_Distribution_Groupe_ECS.l_hvc_2nd_e = 0.0;
														cometh_Distribution_Groupe_ECS.l_vc_2nd_e = 0.0;
														moteur_Distribution_Intergroupe_ECS3.Dist_Second_ECS_Collection.Add(cometh_Distribution_Groupe_ECS);
													}
												}
											}
											// Iterates the centralised primary's secondaries,
											// clones included, and links those of this group the
											// same way as for decentralised tanks.
											foreach (IMoteur_Distribution_Groupe_ECS moteur_Distribution_Groupe_ECS4 in moteur_Distribution_Intergroupe_ECS3.Dist_Second_ECS_Collection)
											{
												if (moteur_Distribution_Groupe_ECS4.Id_Gr == cometh_Groupe.Index)
												{
													moteur_Distribution_Groupe_ECS4.Groupe = cometh_Groupe;
													if (!cometh_PCAD2.List_Gr_ECS.Contains(cometh_Groupe.Index))
													{
														cometh_PCAD2.List_Gr_ECS.Add(cometh_Groupe.Index);
														cometh_PCAD2.Broadcast_Pertes_PCAD_amb += new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_PCAD_amb);
														cometh_PCAD2.Broadcast_Conso_PCAD += new COMETH_PCAD.Broadcast_Conso(cometh_Groupe.Receive_Cef);
													}
													if (!cometh_PCAD2.Ballon_Centralise_PCAD.List_Gr.Contains(cometh_Groupe.Index))
													{
														cometh_PCAD2.Ballon_Centralise_PCAD.List_Gr.Add(cometh_Groupe.Index);
														cometh_PCAD2.Ballon_Centralise_PCAD.Broadcast_Pertes_PCAD_amb += new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_PCAD_amb);
													}
													if (!moteur_Distribution_Intergroupe_ECS3.List_Gr.Contains(cometh_Groupe.Index))
													{
														moteur_Distribution_Intergroupe_ECS3.List_Gr.Add(cometh_Groupe.Index);
														moteur_Distribution_Intergroupe_ECS3.Dist_Second_ECS_Collection.List_Gr.Add(cometh_Groupe.Index);
														cometh_PCAD2.Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection[moteur_Distribution_Intergroupe_ECS3.Index].Add(new Broadcast_Pertes(cometh_Groupe.Pertes_Recuperable.Receive_Pertes_vc_Prim_e));
														cometh_PCAD2.Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection[moteur_Distribution_Intergroupe_ECS3.Index].Add(new Broadcast_Conso(cometh_Groupe.Receive_Q_cef_aux_dp));
														moteur_Distribution_Intergroupe_ECS3.Rat_Bes_Gr_Ecs.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_ECS3.Rat_Surf_Gr_Ecs.Add(cometh_Groupe.Index, 0.0);
														moteur_Distribution_Intergroupe_ECS3.Sum_Agr_e += cometh_Groupe.Agr;
													}
												}
												foreach (COMETH_Emetteur_ECS cometh_Emetteur_ECS3 in cometh_Groupe.Emetteur_ECS_Collection)
												{
													if (moteur_Distribution_Groupe_ECS4.Id_Em == cometh_Emetteur_ECS3.Index)
													{
														moteur_Distribution_Groupe_ECS4.Emetteur_ECS = cometh_Emetteur_ECS3;
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}
			// RE2020-only part left out: grey-water recovery (intergroup grey-water distributions, exchangers and their
			// outputs) and the hot-water temperature links of RE2020's ECS emitter model (Theta_Wm_Ecs, ThetaEC, ThetaCW);
			// RT2012's input has no grey-water recovery and 068's ECS emitters take V40_h and corr_em_e only.
			foreach (COMETH_Batiment cometh_Batiment7 in this.Batiment_Collection)
			{
				// Buffer-space wiring. Each buffer of a building collects the system elements of
				// every generation placed in it and the envelope elements of its own building's
				// groups, then initialises. A buffer that no envelope element reaches throws.
				if (cometh_Batiment7.Espace_Tampon_Collection.Count != 0)
				{
					foreach (IMoteur_Espace_Tampon iMoteur_Espace_Tampon in cometh_Batiment7.Espace_Tampon_Collection)
					{
						bool espaceTamponConnecte = false;
						foreach (COMETH_Generation cometh_Generation8 in this.Generation_Collection)
						{
							// A generation is attached to a buffer only when Pos_Gen is 0.
							if (cometh_Generation8.Gestion_Regulation_Generation.Id_Et == iMoteur_Espace_Tampon.Index && cometh_Generation8.Gestion_Regulation_Generation.Pos_Gen == 0)
							{
								iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(cometh_Generation8.Gestion_Regulation_Generation);
							}
							foreach (IMoteur_Source_Amont iMoteur_Source_Amont in cometh_Generation8.Gestion_Regulation_Generation.Source_Amont_Collection)
							{
								// An upstream source counts only when Id_Fl_Amont is 2, its air
								// type is ambient air of an unheated volume, and Id_Et names this
								// buffer.
								if (iMoteur_Source_Amont.Id_Fl_Amont == 2 && iMoteur_Source_Amont.Idamont_Air_Type == RT_Types_Source_Amont_Air.Air_Ambiant_Volume_Non_Chauffe && iMoteur_Source_Amont.Id_Et == iMoteur_Espace_Tampon.Index)
								{
									iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Source_Amont);
								}
							}
							foreach (IMoteur_Distribution_Intergroupe_Chaud iMoteur_Distribution_Intergroupe_Chaud in cometh_Generation8.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
							{
								if (iMoteur_Distribution_Intergroupe_Chaud.Id_Et == iMoteur_Espace_Tampon.Index)
								{
									iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Distribution_Intergroupe_Chaud);
								}
								foreach (IMoteur_Distribution_Groupe_Chaud iMoteur_Distribution_Groupe_Chaud3 in iMoteur_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
								{
									if (iMoteur_Distribution_Groupe_Chaud3.Id_Et == iMoteur_Espace_Tampon.Index)
									{
										iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Distribution_Groupe_Chaud3);
									}
								}
							}
							foreach (COMETH_Distribution_Intergroupe_Froid iMoteur_Distribution_Intergroupe_Froid in cometh_Generation8.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
							{
								if (iMoteur_Distribution_Intergroupe_Froid.Id_Et == iMoteur_Espace_Tampon.Index)
								{
									iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Distribution_Intergroupe_Froid);
								}
								foreach (IMoteur_Distribution_Groupe_Froid iMoteur_Distribution_Groupe_Froid2 in iMoteur_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection)
								{
									if (iMoteur_Distribution_Groupe_Froid2.Id_Et == iMoteur_Espace_Tampon.Index)
									{
										iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Distribution_Groupe_Froid2);
									}
								}
							}
							foreach (IMoteur_Distribution_Intergroupe_ECS iMoteur_Distribution_Intergroupe_ECS6 in cometh_Generation8.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
							{
								if (iMoteur_Distribution_Intergroupe_ECS6.Id_Et == iMoteur_Espace_Tampon.Index)
								{
									iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Distribution_Intergroupe_ECS6);
								}
								foreach (IMoteur_Distribution_Groupe_ECS iMoteur_Distribution_Groupe_ECS5 in iMoteur_Distribution_Intergroupe_ECS6.Dist_Second_ECS_Collection)
								{
									if (iMoteur_Distribution_Groupe_ECS5.Id_Et == iMoteur_Espace_Tampon.Index)
									{
										iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Distribution_Groupe_ECS5);
									}
								}
							}
						}
						foreach (COMETH_Zone cometh_Zone6 in cometh_Batiment7.Zone_Collection)
						{
							foreach (COMETH_Groupe cometh_Groupe5 in cometh_Zone6.Groupe_Collection)
							{
								// A group is attached to the buffer when at least one of its bays,
								// linears or opaque walls carries the buffer's Index in Id_Et.
								// Aerations only receive the buffer reference and do not count.
								bool groupeConnecte = false;
								using (COMETH_Baie_Collection.Enumerator baieEnumerator = cometh_Groupe5.Baie_Collection.GetEnumerator())
								{
									while (baieEnumerator.MoveNext())
									{
										COMETH_Baie cometh_Baie = baieEnumerator.Current;
										if (cometh_Baie.Id_Et == iMoteur_Espace_Tampon.Index)
										{
											iMoteur_Espace_Tampon.Elements_Enveloppe_Connectes_Collection.Add(cometh_Baie);
											groupeConnecte = true;
										}
									}
								}
								using (COMETH_Lineaire_Collection.Enumerator lineaireEnumerator = cometh_Groupe5.Lineaire_Collection.GetEnumerator())
								{
									while (lineaireEnumerator.MoveNext())
									{
										COMETH_Lineaire cometh_Lineaire = lineaireEnumerator.Current;
										if (cometh_Lineaire.Id_Et == iMoteur_Espace_Tampon.Index)
										{
											iMoteur_Espace_Tampon.Elements_Enveloppe_Connectes_Collection.Add(cometh_Lineaire);
											groupeConnecte = true;
										}
									}
								}
								using (COMETH_Paroi_Opaque_Collection.Enumerator paroiEnumerator = cometh_Groupe5.Paroi_Opaque_Collection.GetEnumerator())
								{
									while (paroiEnumerator.MoveNext())
									{
										IMoteur_Paroi_Opaque cometh_Paroi_Opaque = paroiEnumerator.Current;
										// Only COMETH_Paroi_Opaque instances expose Id_Et here, so
										// other IMoteur_Paroi_Opaque types are never attached.
										if (cometh_Paroi_Opaque is COMETH_Paroi_Opaque lParoi_Opaque && lParoi_Opaque.Id_Et == iMoteur_Espace_Tampon.Index)
										{
											iMoteur_Espace_Tampon.Elements_Enveloppe_Connectes_Collection.Add(cometh_Paroi_Opaque);
											groupeConnecte = true;
										}
									}
								}
								foreach (COMETH_Aeration cometh_Aeration in cometh_Groupe5.Aeration_Collection)
								{
									if (cometh_Aeration.Id_Et == iMoteur_Espace_Tampon.Index)
									{
										cometh_Aeration.Espace_Tampon = iMoteur_Espace_Tampon;
									}
								}
								if (groupeConnecte)
								{
									if (iMoteur_Espace_Tampon is COMETH_Espace_Tampon)
									{
										(iMoteur_Espace_Tampon as COMETH_Espace_Tampon).Groupe_Collection.Add(cometh_Groupe5);
									}
									espaceTamponConnecte = true;
								}
							}
							// The solarised buffer's regulation shares the buffer's own group
							// list. The assignment repeats for each zone but always stores the
							// same object.
							if (iMoteur_Espace_Tampon is COMETH_Espace_Tampon_Solarise)
							{
								((COMETH_Espace_Tampon_Solarise)iMoteur_Espace_Tampon).Ges_Reg_Espace_Tampon_Solarise.Groupe_Collection = (iMoteur_Espace_Tampon as COMETH_Espace_Tampon_Solarise).Groupe_Collection;
							}
							foreach (IMoteur_Ventilation_Mecanique iMoteur_Ventilation_Mecanique in cometh_Zone6.Ventilation_Mecanique_Collection)
							{
								if (iMoteur_Ventilation_Mecanique.Id_Et == iMoteur_Espace_Tampon.Index)
								{
									iMoteur_Espace_Tampon.Elements_Systeme_Connectes_Collection.Add(iMoteur_Ventilation_Mecanique);
								}
							}
						}
						// Init runs before the connection check, so an unconnected buffer is
						// initialised and then rejected.
						iMoteur_Espace_Tampon.Init();
						if (!espaceTamponConnecte)
						{
							throw new COMETH.SimulationException("Un espace tampon doit être connecté à au moins un élément du bâti (paroi opaque, baie ou linéaire)");
						}
					}
				}
			}
			foreach (COMETH_Generation cometh_Generation9 in this.Generation_Collection)
			{
				// Generations in heated volume (Pos_Gen 1) share their load among the groups of
				// building Id_Bat; an unknown Id_Bat throws.
				if (cometh_Generation9.Gestion_Regulation_Generation.Pos_Gen == 1)
				{
					COMETH_Batiment cometh_Batiment8 = this.Batiment_Collection.Find(COMETH_Search<COMETH_Batiment>.AtIndex(cometh_Generation9.Gestion_Regulation_Generation.Id_Bat));
					if (cometh_Batiment8 == null)
					{
						throw new COMETH.SimulationException("L'indice Id_Bat du bâtiment où est située la génération (en volume chauffé), n'a pas été défini");
					}
					using (COMETH_Zone_Collection.Enumerator zoneEnumerator = cometh_Batiment8.Zone_Collection.GetEnumerator())
					{
						while (zoneEnumerator.MoveNext())
						{
							COMETH_Zone cometh_Zone7 = zoneEnumerator.Current;
							using (COMETH_Groupe_Collection.Enumerator groupeEnumerator = cometh_Zone7.Groupe_Collection.GetEnumerator())
							{
								while (groupeEnumerator.MoveNext())
								{
									COMETH_Groupe cometh_Groupe6 = groupeEnumerator.Current;
									// The first pass sums the Agr of the real groups this
									// generation serves in that building. The ratios need the
									// complete sum, hence the second pass.
									if (!cometh_Groupe6.Is_Hall_Virtuel && cometh_Generation9.List_Gr.Contains(cometh_Groupe6.Index))
									{
										cometh_Generation9.Gestion_Regulation_Generation.Sum_Agr_Gen += cometh_Groupe6.Agr;
									}
								}
							}
						}
					}
					using (COMETH_Zone_Collection.Enumerator zoneEnumerator = cometh_Batiment8.Zone_Collection.GetEnumerator())
					{
						while (zoneEnumerator.MoveNext())
						{
							COMETH_Zone cometh_Zone8 = zoneEnumerator.Current;
							foreach (COMETH_Groupe cometh_Groupe7 in cometh_Zone8.Groupe_Collection)
							{
								if (!cometh_Groupe7.Is_Hall_Virtuel && cometh_Generation9.List_Gr.Contains(cometh_Groupe7.Index))
								{
									// Example, with Sum_Agr_Gen starting at 0: served groups with
									// Agr 120 and 80 get shares 0.6 and 0.4. Groups in other
									// buildings keep the 0 set during wiring.
									cometh_Generation9.Gestion_Regulation_Generation.Rat_Surf_Gen[cometh_Groupe7.Index] = cometh_Groupe7.Agr / cometh_Generation9.Gestion_Regulation_Generation.Sum_Agr_Gen;
								}
							}
						}
						continue;
					}
				}
			}
			// Modes CalculB, CalculE_CE1, CalculE_Ete and CalculD bind Calcul_Consommations_B.
			// Modes CalculC, CalculE_Hiver and CalculD_CE1 bind Calcul_Consommations_C. Any other
			// mode throws NotSupportedException, which also ends Initialize.
			if (this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculB || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_CE1 || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Ete || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD)
			{
				this.D_Calcul_Consommations = new COMETH_Projet.Delegate_Calcul_Consommations(this.Calcul_Consommations_B);
				return;
			}
			if (this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculC || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculE_Hiver || this.Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
			{
				this.D_Calcul_Consommations = new COMETH_Projet.Delegate_Calcul_Consommations(this.Calcul_Consommations_C);
				return;
			}
			throw new NotSupportedException("Mode de calcul non supporté");
		}

		/// <summary>
		/// Hands the near environment the mask index list, then every mask, then every PV sensor
		/// flattened from installs and inverters.
		/// </summary>
		private void Connexion_Projet_Env_Proche(COMETH_Data_Projet aProjet)
		{
			this.EnvironnementProcheDuProjet.Masque_Collection.Add_Mat_Masque(this.Masque_Collection.Mat_Mask_Data);
			foreach (IMoteur_Masque moteur_Masque in this.Masque_Collection)
			{
				this.EnvironnementProcheDuProjet.Masque_Collection.Add(moteur_Masque);
			}
			foreach (COMETH_PV_install cometh_PV_install in this.PV_Install_Collection)
			{
				foreach (COMETH_Onduleur_PV cometh_Onduleur_PV in cometh_PV_install.OnduleurPV_Collection)
				{
					foreach (COMETH_Capteur_PV comeht_CapteurPV in cometh_Onduleur_PV.CapteursPV_Collection)
					{
						this.EnvironnementProcheDuProjet.CapteurPV_Collection.Add(comeht_CapteurPV);
					}
				}
			}
		}

		private void Attribution_PVprojet_Batiments()
		{
			// RE2020-only part left out: sharing the project's PV production among buildings by electricity use
			// (O_Welec_tous_usages, O_Eelec_Prod_PV_parcelle); RT2012 keeps it unshared (O_Ef_prod_PV_projetNonRepartiBat).
		}

		/// <summary>
		/// Hourly consumption chain. Per-group consumption is reset first, so that the generation
		/// and PCAD runs that follow broadcast into clean totals. OnCalculPertes then lets each
		/// group process the losses it received, building balances are drawn with the parkings, and
		/// imported energies come last.
		/// </summary>
		internal void Calcul_Consommations_C()
		{
			this.Batiment_Collection.Init_Conso_Gr();
			// 068's parkings run themselves on the timer's end-of-hour event (COMETH_Parking).
			this.Generation_Collection.Run();
			this.PCAD_Collection.Run();
			this.CalculPertes(new EventArgs());
			this.Batiment_Collection.Bilan_Energies_Consommees(this.Parking_Collection);
			this.Attribution_PVprojet_Batiments();
			this.Batiment_Collection.Bilan_Energies_Importees();
		}

		internal void Calcul_Consommations_B()
		{
		}

		/// <summary>
		/// Runs the whole simulation: one Initialize, then DoStep until the timer reports EOF. Each
		/// DoStep advances the timer, which is what ends the loop.
		/// </summary>
		public void CompletedIntegratorStep(COMETH_Data_Projet aProjet, COMETH_Data_Sortie_Projet aData_Sortie_Projet)
		{
			this.Initialize(aProjet, aData_Sortie_Projet, false);
			while (!this.Cadenceur.EOF)
			{
				this.DoStep();
			}
		}

		/// <summary>
		/// Must run before any DoStep: it builds and wires the model, binds D_Calcul_Consommations
		/// and initialises the timer. With fromWrapper true, ExtensionsManager adds no opaque
		/// walls.
		/// </summary>
		public void Initialize(COMETH_Data_Projet aProjet, COMETH_Data_Sortie_Projet aData_Sortie_Projet, bool fromWrapper = false)
		{
			this.Transfert_Data(aProjet, aData_Sortie_Projet);
			if (!fromWrapper)
			{
				ExtensionsManager.AjouteParoisOpaquesAuMoteur(aProjet, this);
			}
			for (int i = 0; i < this.Batiment_Collection.Count; i++)
			{
				for (int j = 0; j < this.Batiment_Collection[i].Zone_Collection.Count; j++)
				{
					for (int k = 0; k < this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection.Count; k++)
					{
						if (!this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k].Is_Hall_Virtuel)
						{
							// Every real group loads its emitter crossing data, with 18.0 as the
							// second argument; virtual halls are skipped.
							this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k].Croisement_Emetteur_Rc.Load_COMETH_Data(this.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k], 18.0);
						}
					}
				}
			}
			// The timer is initialised last, after every engine object of the project exists.
			this.Cadenceur.Init();
			COMETH_Status.Status.Declenche_Status("Démarrage du moteur");
		}

		public void DoStep()
		{
			// Hourly order: interior pressure, lighting, direct distributions, the group step,
			// then consumption. The status report reads T_Simul before Get_Heure_Suivante moves to
			// the next hour.
			this.Event_Raiser.Raise_Calcul_Pib();
			this.Event_Raiser.Raise_Eclairage_Eclairement();
			this.Calcul_Distribution_Raf_Direct();
			this.Event_Raiser.Raise_Calcul_Groupe();
			this.D_Calcul_Consommations();
			COMETH_Status.Status.Declenche_Timer(this.Cadenceur.T_Simul.Valeur, this.Cadenceur.Duree_Simul.Valeur);
			this.Cadenceur.Get_Heure_Suivante();
		}

		private void Calcul_Distribution_Raf_Direct()
		{
			foreach (COMETH_Generation cometh_Generation in this.Generation_Collection)
			{
				// Only generations that have a direct distribution run it.
				if (cometh_Generation.Dist_Raf_Direct != null)
				{
					cometh_Generation.Dist_Raf_Direct.Run_OnNewHour();
				}
			}
		}

		/// <summary>
		/// Signature of the hourly consumption step held in D_Calcul_Consommations.
		/// </summary>
		private delegate void Delegate_Calcul_Consommations();
	}
}
