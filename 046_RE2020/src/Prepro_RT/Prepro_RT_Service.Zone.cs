/*
 * Turns one input zone into the engine's zone object, validating it as it goes and throwing
 * InputDataException on the first rule it breaks. It sums the group areas and then derives the
 * zone typology through a scenario registered in a pool. It converts each group with per-usage
 * occupancy factors and totals their Af and At values. It then builds the mechanical or hybrid
 * ventilations according to the calculation mode, matching them to bouches by index. Last, it
 * converts the climatic and hydraulic wells once each is shown to be connected. Along the way it
 * writes Is_Traversant and Typologie back onto the input zone, and later steps read that
 * Typologie.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using COMETH.Moteur;
using COMETH.Moteur.Simu;
using COMETH.Data.Entree.Bat.Data_Zone;
using COMETH.Moteur.Bat.Data_Zone;
using COMETH.Moteur.Bat.Data_Groupe;
using COMETH.Data.Entree.Bat.Data_Groupe;
using COMETH.Data.Entree.Pth;
using COMETH.Moteur.Pth;
using COMETH.Data.Entree.Bat.Data_Liaison;
using COMETH.Data.Entree.Bat;
using COMETH.Moteur.Bat.EQuillibre_PhysCstr_EltNonOpaque;
using COMETH.Moteur.Eex.Data_Zone_Contigue;
using COMETH.Moteur.Bat.Liaison;
using COMETH.Moteur.Eex.Masque;
using COMETH.Data.Entree.Eex.Masque;
using COMETH.Moteur.Bat.ElementNonOpaque;
using COMETH.Data.Entree.Bat.ElementNonOpaque;
using COMETH.Data.Entree.Pth.DataPontThermique;
using COMETH.Data.Entree.Bat.Data_Masque;
using COMETH.Moteur.Pth.PontThermiqueLinea;
using COMETH.Moteur.Ven.Ventilation_Naturelle_Hybride;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
using COMETH.Moteur.Ven.Bouche_Conduit;
using COMETH.Data.Entree.Ven.Bouche_Conduit;
using COMETH.Data.Entree.Ven.Data_Bouche_Conduit;
using COMETH.Moteur.Sortie;
using COMETH.Data.Sortie;
using COMETH.Data.Sortie.Data_Zone;
using COMETH.Moteur.Sortie.Data_Zone;
using COMETH.Data.Entree;
using RE2020.Sortie;
using RE2020.Utils;
using RE2020.Entree.Bat;
using RE2020.Entree;
using RE2020.Entree.Ven;
using RE2020.Entree.Eex;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.ExtensionsManager;
using RE2020.Extensions.Pool;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using COMETH.Moteur.Rouv;
using RE2020.Extensions.Ventilation_Mecanique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using COMETH.Data.Entree.Pth.DataPontThermiqueLineaire;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using COMETH.Moteur.Ven.Puits_Climatique;
using COMETH.Moteur.Ven.Puits_Hydraulique;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Entree.Eex.Data_Masque;
using RE2020.Sortie.RT_Data_Unite_Mecanique;
using RE2020.Sortie.RT_Data_Groupe;
using RE2020.Sortie.RT_Data_Zone;
using RE2020.Prepro.RT;
using RE2020.Extensions.Ventilation_Mecanique_VAT;


namespace RE2020.Prepro_RT
{
	internal partial class Prepro_RT_Service : COMETH_Objet
	{

		#region Convert Method
		/// <summary>
		/// Builds the COMETH zone from a_RT_Data_Zone, forwarding the mask collection, the
		/// orientation lists and the altitude class to each group conversion. Only RT,
		/// RT_sans_Optimiseur, RT_COMETH, RT_Reference, RT_Simple_Flux, DEPOUILLEMENT and
		/// RT_Hybride are accepted; any other mode throws NotSupportedException after groups, EA
		/// and permeability have already been converted.
		/// </summary>
		internal COMETH_Data_Zone Convert_Data_Zone(
			RT_Data_Sortie_Projet aRT_Data_Projet_Sortie,
			RT_Data_Zone a_RT_Data_Zone,
			RT_Data_Simu aRT_Data_Simu,
			COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
			List<double> aCollect_Ori_Alpha,
			List<double> aCollect_Ori_Beta,
			E_Classe_Altitude aAltitude)
		{
			// In single-house and collective housing, any air handling unit (CTA, CTA_DAV or
			// CTA_HA) is rejected before any conversion work starts.
			if (a_RT_Data_Zone.Usage == RT_Usage.Maison_Individuelle
				|| a_RT_Data_Zone.Usage == RT_Usage.Logement_Coll)
			{
				foreach (IRT_Data_Ventilation_Mecanique M in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
				{
					bool Is_CTA_HA=false;
					bool Is_CTA_DAV = false;
					Is_CTA_HA = (M.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_HA);
					Is_CTA_DAV = (M.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV) || (M.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA);

					if (Is_CTA_DAV || Is_CTA_HA)
					{
						throw new InputDataException("Ventilation_Mecanique (nom:" + M.Name + ", index:" + M.Index + "): les Centrales de Traitement d'Air DAV ne peuvent pas être utilisées en usages d'habitation - maison individuelle ou logement collectif.");
					}
				}
			}
			// Single houses keep the Is_Traversant value they were given; every other usage has it
			// overwritten here, on the input object itself.
			if (a_RT_Data_Zone.Usage != RT_Usage.Maison_Individuelle)
			{
				if (a_RT_Data_Zone.Usage == RT_Usage.Hopital
					|| a_RT_Data_Zone.Usage == RT_Usage.EHPA
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Hospitalisation_EHPAD)
				{
					a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Non;
				}
				else
				{
					a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Oui;
				}
			}

			COMETH_Data_Zone data_zone = new COMETH_Data_Zone();

			E_Mode_de_calcul mode_de_Calcul = aRT_Data_Simu.Mode_Calcul_RT;
			int Zone_Climatique_enum = (int)aRT_Data_Simu.Departement;

			data_zone.Index = a_RT_Data_Zone.Index;

			// The zone reference area is the sum of SHAB for housing usages and the sum of SU for
			// all other usages, e.g. two housing groups with SHAB 60 and 40 give Azone = 100.
			double Sbat_ou_SHAB = 0.0;
			foreach (RT_Data_Groupe RT_Grpe in a_RT_Data_Zone.Groupe_Collection)
			{
				if (a_RT_Data_Zone.Usage == RT_Usage.Maison_Individuelle ||
					a_RT_Data_Zone.Usage == RT_Usage.Logement_Coll)
				{
					Sbat_ou_SHAB += RT_Grpe.SHAB;
				}
				else
				{
					Sbat_ou_SHAB += RT_Grpe.SU;
				}
			}
			data_zone.Azone = Sbat_ou_SHAB;

			// Each group's share of the reference area, in Groupe_Collection order; with the 60/40
			// example this gives {0.6, 0.4}. When the total is zero or negative, the array stays
			// all zeros and no division happens.
			float[] tab_Ratio_SHAB_GR = new float[a_RT_Data_Zone.Groupe_Collection.Count];
			if (Sbat_ou_SHAB > 0)
			{
				int i = 0;
				foreach (RT_Data_Groupe RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
				{
					if (a_RT_Data_Zone.Usage == RT_Usage.Maison_Individuelle ||
						a_RT_Data_Zone.Usage == RT_Usage.Logement_Coll)
						tab_Ratio_SHAB_GR[i] = (float)(RT_Data_Groupe.SHAB / Sbat_ou_SHAB);
					else
						tab_Ratio_SHAB_GR[i] = (float)(RT_Data_Groupe.SU / Sbat_ou_SHAB);
					i++;
				}
			}
			// The usage check comes after the area sum, so an undefined usage has already been
			// summed on SU before this throws.
			if (a_RT_Data_Zone.Usage == RT_Usage.NONDEFINI)
			{
				throw new InputDataException("L'usage de la zone n'est pas renseigné.", a_RT_Data_Zone);
			}
			bool Is_depouillement_precalcule = false;

			// The scenario is added to the shared pool before it is used to compute the typology,
			// which is stored on the input zone and passed on to every later conversion.
			Prepro_Scenario_RT scenario = new Prepro_Scenario_RT();
			COMETH_Pool_Prepro_Scenario.Add_Prepro_Scenario(scenario);

			a_RT_Data_Zone.Typologie = scenario.Convert_Data_Typologie(
				Is_depouillement_precalcule,
				a_RT_Data_Zone.NB_logement,
				a_RT_Data_Zone.Usage,
				Sbat_ou_SHAB,
				tab_Ratio_SHAB_GR,
				"",
				mode_de_Calcul,
				aRT_Data_Simu.Type_Etude_Sensibilite
				);

			if (a_RT_Data_Zone.Usage == RT_Usage.Maison_Individuelle ||
				a_RT_Data_Zone.Usage == RT_Usage.Logement_Coll)
			{
				// Housing needs at least one dwelling; this is checked only after the typology has
				// been computed with the given count.
				if (a_RT_Data_Zone.NB_logement < 1)
				{
					throw new InputDataException("Le nombre de logement ne peut pas être strictement inférieur à 1 en logement individuel ou collectif.", a_RT_Data_Zone, "Nb_Logement");
				}
			}
			data_zone.Typologie = a_RT_Data_Zone.Typologie.TypologieCometh;
			// The manual Rouv calculation type must be assigned before Init_Calcul_Rouv_Manuel is
			// called, since the init step runs on the typology object that was just set.
			data_zone.Typologie.Type_Calcul_Rouv_Manuel = a_RT_Data_Zone.Typologie.GetType_Calcul_Rouv_Manuel();
			data_zone.Typologie.Init_Calcul_Rouv_Manuel();

			data_zone.Hauteur_Zone = a_RT_Data_Zone.Hauteur_Zone;
			if (a_RT_Data_Zone.Hauteur_Zone <= 0)
			{
				throw new InputDataException("La hauteur entre le point le plus bas de la zone et le point le plus haut de la zone doit être strictement positive", a_RT_Data_Zone, "hauteur_zone");
			}
			// Mean height is the zone base height plus half its vertical extent, e.g. Hauteur 3
			// and Hauteur_Zone 6 give 6.
			data_zone.Hauteur_Moyenne = a_RT_Data_Zone.Hauteur + 0.5 * a_RT_Data_Zone.Hauteur_Zone;
			if (a_RT_Data_Zone.Groupe_Collection.Count == 0)
			{
				throw new InputDataException("Une zone doit contenir au moins un groupe.", a_RT_Data_Zone);
			}

			if (a_RT_Data_Zone.Groupe_Collection != null)
			{
				bool has_hall = false;
				// Pocc and Pderog are chosen from the usage and applied to every group; usages not
				// listed below keep 0.0 for both. For example, a school yields Pocc 0.7 and Pderog
				// 0.4.
				double Pocc = 0.0;
				double Pderog = 0.0;
				if (a_RT_Data_Zone.Usage == RT_Usage.Logement_Coll
					|| a_RT_Data_Zone.Usage == RT_Usage.Logement_Etudiant
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Local_Technique)
				{
					Pocc = 0.5;
					Pderog = 0.25;
				}
				else if (a_RT_Data_Zone.Usage == RT_Usage.Maison_Individuelle)
				{
					Pocc = 0.7;
					Pderog = 0.25;
				}
				else if (a_RT_Data_Zone.Usage == RT_Usage.RE2020_Collectivite_Petite_Enfance
					|| a_RT_Data_Zone.Usage == RT_Usage.Ecole_Elementaire
					|| a_RT_Data_Zone.Usage == RT_Usage.Ecole_Maternelle)
				{
					Pocc = 0.7;
					Pderog = 0.4;
				}
				else if (a_RT_Data_Zone.Usage == RT_Usage.RE2020_Hotellerie
					|| a_RT_Data_Zone.Usage == RT_Usage.Hotel
					|| a_RT_Data_Zone.Usage == RT_Usage.Hopital
					|| a_RT_Data_Zone.Usage == RT_Usage.EHPA
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Hospitalisation_EHPAD
					|| a_RT_Data_Zone.Usage == RT_Usage.AEGM)
				{
					Pocc = 0.8;
					Pderog = 0.25;
				}
				else if (a_RT_Data_Zone.Usage == RT_Usage.RE2020_Cultes
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_College_lycee
					|| a_RT_Data_Zone.Usage == RT_Usage.Local_commercial
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Hall_Sportif
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Spectacles
					|| a_RT_Data_Zone.Usage == RT_Usage.Commerce)
				{
					Pocc = 0.9;
					Pderog = 0.1;
				}
				else if (a_RT_Data_Zone.Usage == RT_Usage.Salle_de_classe
					|| a_RT_Data_Zone.Usage == RT_Usage.Ecole_de_sport
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Accueil_Bureaux_Enseignement_Local_Activites)
				{
					Pocc = 0.7;
					Pderog = 0.1;
				}
				else if (a_RT_Data_Zone.Usage == RT_Usage.RE2020_Musees
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Bibliothe
					|| a_RT_Data_Zone.Usage == RT_Usage.RE2020_Restauration)
				{
					Pocc = 0.9;
					Pderog = 0.0;
				}

				foreach (RT_Data_Groupe a_RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
				{
					// A group counts as CTA-connected when any of its bouches points, by
					// Id_Systeme_Mecanique, to a zone ventilation of type CTA or CTA_DAV. CTA_HA
					// is not included in this test.
					bool Is_CTA_connexion = false;
					foreach (IRT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
					{
						foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
						{
							if ((a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA || a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
								&& a_RT_Data_Ventilation_Mecanique.Index == a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique)
							{
								Is_CTA_connexion = true;
								// This break leaves only the bouche loop; the ventilation loop
								// keeps running, but once the flag is true it can no longer return
								// to false.
								break;
							}
						}
					}
					// Sbat_ou_SHAB is the whole-zone area, not the group's own area, and Pocc is
					// passed here as well as being stored on the result afterwards.
					data_zone.Groupe_Collection.Add(Convert_Data_Groupe(
						aRT_Data_Projet_Sortie,
						a_RT_Data_Zone,
						a_RT_Data_Groupe,
						aRT_Data_Simu,
						a_RT_Data_Zone.Typologie,
						Sbat_ou_SHAB,
						aCollect_COMETH_Data_Masque_Collection,
						aCollect_Ori_Alpha,
						aCollect_Ori_Beta,
						a_RT_Data_Zone.Ventilation_Mecanique_Collection,
						Pocc,
						a_RT_Data_Zone.Usage,
						aAltitude,
						Is_CTA_connexion
						));

					// A zone may hold at most one hall group; Hall_Index records the position of
					// the group that was just appended. If a second hall appears, its group has
					// already been added when the exception is thrown.
					if (a_RT_Data_Groupe.Is_Hall == RT_Oui_Non.Oui)
					{
						if (has_hall)
							throw new InputDataException("Il ne peut pas y avoir plus d'un hall dans la zone.", a_RT_Data_Zone);
						has_hall = true;
						data_zone.Hall_Index = data_zone.Groupe_Collection.Count - 1;
					}

					// The last element is the group converted in this iteration, so each COMETH
					// group receives the zone-level occupancy factors.
					data_zone.Groupe_Collection[data_zone.Groupe_Collection.Count - 1].Pocc = Pocc;
					data_zone.Groupe_Collection[data_zone.Groupe_Collection.Count - 1].Pderog = Pderog;
				}
				// A zone with a single group marked as not a hall still has that group flagged as
				// a hall in the COMETH data; the input group is left unchanged.
				if (a_RT_Data_Zone.Groupe_Collection.Count == 1
					&& a_RT_Data_Zone.Groupe_Collection[0].Is_Hall == RT_Oui_Non.Non)
				{
					data_zone.Groupe_Collection[0].Is_Hall = true;
				}
				data_zone.Usage = a_RT_Data_Zone.Usage;
			}

			if (data_zone.Groupe_Collection != null)
			{
				// The totals are reset and then rebuilt from the converted groups, so Af_zone and
				// At_zone are plain sums of the group values.
				data_zone.Af_zone = 0.0;
				data_zone.At_zone = 0.0;
				foreach (COMETH_Data_Groupe cometh_groupe in data_zone.Groupe_Collection)
				{
					data_zone.Af_zone += cometh_groupe.Af;
					data_zone.At_zone += cometh_groupe.At;
				}
			}

			if (mode_de_Calcul==E_Mode_de_calcul.RT_Simple_Flux
				||mode_de_Calcul== E_Mode_de_calcul.DEPOUILLEMENT
				||mode_de_Calcul== E_Mode_de_calcul.RT_Hybride
				)
			{
			// EA data is converted only in the simple-flux, depouillement and hybrid modes; the RT
			// modes skip it.
			Convert_Data_EA(
			a_RT_Data_Zone,
			data_zone,
			a_RT_Data_Zone.Typologie);
			}
			// Permeability is converted in every mode that gets this far, using the typology set
			// earlier.
			Convert_Data_Permea(
					a_RT_Data_Zone,
					data_zone,
					a_RT_Data_Zone.Typologie,
					aRT_Data_Simu.Type_Etude_Sensibilite
					);
	
			// A flat list of every converted bouche across all groups, built in group order. It is
			// handed to each ventilation conversion so that conversion can work on bouches outside
			// its own group.
			COMETH_Data_Bouche_Conduit_Collection collect_cometh_DBC = new COMETH_Data_Bouche_Conduit_Collection();
			foreach (COMETH_Data_Groupe cometh_groupe in data_zone.Groupe_Collection)
			{
				foreach (COMETH_Data_Bouche_Conduit cometh_DBC in cometh_groupe.Bouche_Conduit_Collection)
					collect_cometh_DBC.Add(cometh_DBC);
			}

			// In the RT modes, the zone's declared ventilations are ignored and a single
			// ventilation is built from a fresh empty input object, with no bouche subset and with
			// the full bouche list.
			if (mode_de_Calcul == E_Mode_de_calcul.RT ||
				mode_de_Calcul == E_Mode_de_calcul.RT_sans_Optimiseur ||
				mode_de_Calcul == E_Mode_de_calcul.RT_COMETH ||
				mode_de_Calcul == E_Mode_de_calcul.RT_Reference
				)
			{
				COMETH_Data_Ventilation_Mecanique cometh_ventil_meca = new COMETH_Data_Ventilation_Mecanique();
				cometh_ventil_meca = Convert_Data_Ventilation_Mecanique(
					a_RT_Data_Zone,
					new RT_Data_Ventilation_Mecanique(),
					a_RT_Data_Zone.Typologie,
					mode_de_Calcul,
					aRT_Data_Simu.Type_Etude_Sensibilite,
					null,
					collect_cometh_DBC
				);
				data_zone.Ventilation_Mecanique_Collection.Add(cometh_ventil_meca);
			}
			else if (
				mode_de_Calcul == E_Mode_de_calcul.RT_Simple_Flux
				|| mode_de_Calcul == E_Mode_de_calcul.DEPOUILLEMENT
				|| mode_de_Calcul == E_Mode_de_calcul.RT_Hybride)
			{
				foreach (IRT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
				{
					// Double flux and CTA types require both a supply and an extract bouche. Any
					// extension object also takes this branch, whatever its declared type, so the
					// later simple-flux and hybrid tests only see non-extension objects.
					if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Double_Flux
						|| a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_HA
						|| a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV
						|| a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA
						|| a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
					{
						// Recherche connexion conduit bouche
						RT_Data_Bouche_Conduit_Collection conduit_bouche_of_ventil = new RT_Data_Bouche_Conduit_Collection();
						// Any bouche that is not Reprise is counted as supply, so a ventilation
						// needs at least one Reprise and at least one non-Reprise bouche to pass.
						bool has_bouche_Reprise = false;
						bool has_bouche_Soufflage = false;
						foreach (RT_Data_Groupe a_RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
						{
							foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
							{
								if (a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
								{
									conduit_bouche_of_ventil.Add(a_RT_Data_Bouche_Conduit);

									if (a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Reprise)
										has_bouche_Reprise = true;
									else
										has_bouche_Soufflage = true;
								}
							}
						}

						if (has_bouche_Reprise & has_bouche_Soufflage)
						{
							if (a_RT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique)
							{
								COMETH_Data_Ventilation_Mecanique cometh_ventil_meca = new COMETH_Data_Ventilation_Mecanique();
								cometh_ventil_meca = Convert_Data_Ventilation_Mecanique(
									a_RT_Data_Zone,
									a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique,
									a_RT_Data_Zone.Typologie,
									mode_de_Calcul,
									aRT_Data_Simu.Type_Etude_Sensibilite,
									conduit_bouche_of_ventil,
									collect_cometh_DBC
								);

								data_zone.Ventilation_Mecanique_Collection.Add(cometh_ventil_meca);
							}
							else if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
							{
								// An extension type must be registered with the extensions
								// manager; unregistered types raise NotAKnownExtension even when
								// their bouches are valid.
								if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataVentilationMecanique().ContainsKey(a_RT_Data_Ventilation_Mecanique.GetType()))
								{
									// The extension object itself is appended to the collection. A
									// double-flux extension that also implements the Partie_I
									// interface additionally gets a converted COMETH ventilation,
									// so it occupies two entries.
									data_zone.Ventilation_Mecanique_Collection.Add(a_RT_Data_Ventilation_Mecanique as NORBEMEX_Data_Ventilation_Mecanique);

									if (a_RT_Data_Ventilation_Mecanique is IRT_Data_Ventil_Meca_Partie_I)
									{
										if (a_RT_Data_Ventilation_Mecanique is IRT_Data_Double_Flux)
										{
											COMETH_Data_Ventilation_Mecanique cometh_ventil_meca = new COMETH_Data_Ventilation_Mecanique();
											cometh_ventil_meca = Convert_Data_Ventilation_Mecanique(
												a_RT_Data_Zone,
												a_RT_Data_Ventilation_Mecanique as IRT_Data_Double_Flux,
												a_RT_Data_Zone.Typologie,
												mode_de_Calcul,
												aRT_Data_Simu.Type_Etude_Sensibilite,
												conduit_bouche_of_ventil,
												collect_cometh_DBC
											);
											data_zone.Ventilation_Mecanique_Collection.Add(cometh_ventil_meca);
										}
									}
								}
								else
								{
									throw new NotAKnownExtension(a_RT_Data_Ventilation_Mecanique.GetType());
								}
							}
						}
						else
						{
							// The three error cases report which side is missing. Extensions get
							// their name in the message and are not attached as the faulty object,
							// because the cast to RT_Data_Ventilation_Mecanique would not apply to
							// them.
							if (!has_bouche_Reprise && has_bouche_Soufflage)
							{
								if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
									throw new InputDataException("Erreur dans l'extension dynamique nommée : " + a_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise");
								throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise", a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
							}

							else if (has_bouche_Reprise && !has_bouche_Soufflage)
							{
								if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
									throw new InputDataException("Erreur dans l'extension dynamique nommée : " + a_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage");
								throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage", a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
							}

							else
							{
								if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
									throw new InputDataException("Erreur dans l'extension dynamique nommée : " + a_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise");
								throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise", a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
							}

						}
					}
					else if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Simple_Flux)
					{
						// The bouches of a simple-flux ventilation are collected across all groups
						// of the zone by matching Id_Systeme_Mecanique to the ventilation's Index.
						RT_Data_Bouche_Conduit_Collection conduit_bouche_of_ventil = new RT_Data_Bouche_Conduit_Collection();
						foreach (RT_Data_Groupe a_RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
						{
							foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
							{
								if (a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index)
								{
									conduit_bouche_of_ventil.Add(a_RT_Data_Bouche_Conduit);
								}
							}
						}

						// All bouches of a simple-flux ventilation must share one type. The first
						// bouche sets it and any later mismatch throws; for example, Reprise,
						// Reprise then Soufflage fails on the third bouche.
						E_Type_Bouche? type_bouche_of_ventil = null;
						foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in conduit_bouche_of_ventil)
						{
							if (type_bouche_of_ventil == null)
								type_bouche_of_ventil = a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit;
							else if (type_bouche_of_ventil != a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit)
								throw new InputDataException("Une ventilation simple flux ne peut pas être connectée à la fois à une bouche de soufflage et de repris", a_RT_Data_Bouche_Conduit);
						}

						// At least one connected bouche is required; a simple-flux ventilation
						// with none throws.
						if (conduit_bouche_of_ventil.Count != 0)
						{
							if (a_RT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique)
							{
								COMETH_Data_Ventilation_Mecanique cometh_ventil_meca = new COMETH_Data_Ventilation_Mecanique();
								cometh_ventil_meca = Convert_Data_Ventilation_Mecanique(
									a_RT_Data_Zone,
									a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique,
									a_RT_Data_Zone.Typologie,
									mode_de_Calcul,
									aRT_Data_Simu.Type_Etude_Sensibilite,
									conduit_bouche_of_ventil,
									collect_cometh_DBC
								);
								data_zone.Ventilation_Mecanique_Collection.Add(cometh_ventil_meca);
							}
							else if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
							{
								if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataVentilationMecanique().ContainsKey(a_RT_Data_Ventilation_Mecanique.GetType()))
								{
									data_zone.Ventilation_Mecanique_Collection.Add(a_RT_Data_Ventilation_Mecanique as NORBEMEX_Data_Ventilation_Mecanique);

									// As in the double-flux branch, a registered extension that
									// also implements IRT_Data_Double_Flux adds a second,
									// converted entry after itself.
									if (a_RT_Data_Ventilation_Mecanique is IRT_Data_Double_Flux)
									{
										COMETH_Data_Ventilation_Mecanique cometh_ventil_meca = new COMETH_Data_Ventilation_Mecanique();
										cometh_ventil_meca = Convert_Data_Ventilation_Mecanique(
											a_RT_Data_Zone,
											a_RT_Data_Ventilation_Mecanique as IRT_Data_Double_Flux,
											a_RT_Data_Zone.Typologie,
											mode_de_Calcul,
											aRT_Data_Simu.Type_Etude_Sensibilite,
											conduit_bouche_of_ventil,
											collect_cometh_DBC
										);
										data_zone.Ventilation_Mecanique_Collection.Add(cometh_ventil_meca);
									}
								}
								else
								{
									throw new NotAKnownExtension(a_RT_Data_Ventilation_Mecanique.GetType());
								}
							}
						}
						else
						{
							if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
								throw new InputDataException("Erreur dans l'extension dynamique nommée : " + a_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux n'a pas été raccordée à une bouche + conduit");
							else
								throw new InputDataException("Une ventilation simple flux n'a pas été raccordée à une bouche + conduit", a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
						}
					}
					else if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Hybride)
					{
						// Only plain input ventilations of type Hybride are converted, and they go
						// into the natural or hybrid collection rather than the mechanical one.
						// Other implementations of the interface add nothing here, and neither do
						// ventilations whose type matches none of the branches.
						if (a_RT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique)
						{
							COMETH_Data_Ventilation_Naturelle_Hybride cometh_ventil_natu_hybri = Convert_Data_Ventilation_Naturelle_Hybride(
								a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique,
								a_RT_Data_Zone,
								a_RT_Data_Zone.Typologie,
								a_RT_Data_Zone.Hauteur_Zone
								);
							data_zone.Ventilation_Naturelle_Hybride_Collection.Add(cometh_ventil_natu_hybri);
						}
					}
				}
			}
			else // mode de calcul non supporté
			{
				throw new NotSupportedException("Mode de calcul non supporté");
			}

			double Qv_totaux_ventil_dep_occ = 0.0;
			double Qv_totaux_ventil_dep_inocc = 0.0;
			double Qv_totaux_ventil_dep_ch = 0.0;
			int has_DAV = 0;
			foreach (COMETH_Data_Groupe cometh_groupe in data_zone.Groupe_Collection)
			{
				foreach (COMETH_Data_Bouche_Conduit cometh_DBC in cometh_groupe.Bouche_Conduit_Collection)
				{
					// Each bouche is resolved to the ventilation entry selected by its
					// Index_Systeme_Mecanique within the collection just built. The lookup
					// therefore depends on the order and content of the entries added above.
					NORBEMEX_Data_Ventilation_Mecanique cometh_ventil = data_zone.Ventilation_Mecanique_Collection.GetElementAtIndex(cometh_DBC.Index_Systeme_Mecanique);
					// Only DAV ventilations take part here. The departure flows for ZN occupied,
					// ZN unoccupied and CH are summed from whichever direction the bouche carries,
					// and extension DAVs are counted in these sums too.
					if (cometh_ventil is IData_Ventilation_Mecanique_DAV)
					{
						if (!(cometh_ventil is IData_Ventilation_Mecanique_Extension))
						{
							has_DAV = 1;
						}
						if (cometh_DBC is COMETH_Data_Bouche_Conduit_Repris)
						{
							Qv_totaux_ventil_dep_occ += ((COMETH_Data_Bouche_Conduit_Repris)cometh_DBC).Qv_rep_ZN_dep_occ;
							Qv_totaux_ventil_dep_inocc += ((COMETH_Data_Bouche_Conduit_Repris)cometh_DBC).Qv_rep_ZN_dep_inocc;
							Qv_totaux_ventil_dep_ch += ((COMETH_Data_Bouche_Conduit_Repris)cometh_DBC).Qv_rep_CH_dep;
						}
						else if (cometh_DBC is COMETH_Data_Bouche_Conduit_Soufflage)
						{
							Qv_totaux_ventil_dep_occ += ((COMETH_Data_Bouche_Conduit_Soufflage)cometh_DBC).Qv_souf_ZN_dep_occ;
							Qv_totaux_ventil_dep_inocc += ((COMETH_Data_Bouche_Conduit_Soufflage)cometh_DBC).Qv_souf_ZN_dep_inocc;
							Qv_totaux_ventil_dep_ch += ((COMETH_Data_Bouche_Conduit_Soufflage)cometh_DBC).Qv_souf_CH_dep;
						}
						// Every bouche served by a DAV ventilation is marked CTA-connected,
						// whether it is an extract or a supply bouche.
						cometh_DBC.Is_CTA_Connected = true;
					}
				}
			}
			 collect_cometh_DBC = null;
			if (mode_de_Calcul == E_Mode_de_calcul.RT_Simple_Flux ||
				mode_de_Calcul == E_Mode_de_calcul.DEPOUILLEMENT ||
				mode_de_Calcul == E_Mode_de_calcul.RT_Hybride
				)
			{
				// Climatic wells are handled only in the non-RT modes. Each well must be
				// referenced by at least one ventilation through Id_Puits_Climatique, and none of
				// those ventilations may be a simple-flux unit with an extract bouche.
				foreach (RT_Data_Puits_Climatique a_RT_Data_Puits_Climatique in a_RT_Data_Zone.Puits_Climatique_Collection)
				{
					bool has_vent_connected = false;
					foreach (IRT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
					{
						if (a_RT_Data_Ventilation_Mecanique.Id_Puits_Climatique == a_RT_Data_Puits_Climatique.Index)
						{
							has_vent_connected = true;
							if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Simple_Flux)
							{
								foreach (RT_Data_Groupe a_RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
								{
									foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
									{
										// A simple-flux unit linked to the well fails as soon as
										// one of its bouches in any group is of type Reprise.
										if (a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index
											&& a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Reprise)
										{
											if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
												throw new InputDataException("Erreur dans l'extension dynamique nommée : " + a_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique");
											throw new InputDataException("Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique", a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
										}
									}
								}
							}
						}
					}
					if (!has_vent_connected)
						throw new InputDataException("Un puits climatique n'a pas été connecté à une ventilation mécanique", a_RT_Data_Puits_Climatique);

					// A well is converted only after all the connection checks have passed, so the
					// output contains no wells that are not connected.
					data_zone.Puits_Climatique_Collection.Add(Convert_Data_Puits_Climatique(a_RT_Data_Puits_Climatique));
				}
			}

			if (mode_de_Calcul == E_Mode_de_calcul.RT_Hybride ||
				mode_de_Calcul == E_Mode_de_calcul.RT_Simple_Flux ||
				mode_de_Calcul == E_Mode_de_calcul.DEPOUILLEMENT)
			{
				// Hydraulic wells follow the same rules as climatic wells, matched this time
				// through Id_Puits_Hydraulique.
				foreach (RT_Data_Puits_Hydraulique a_RT_Data_Puits_Hydraulique in a_RT_Data_Zone.Puits_Hydraulique_Collection)
				{
					bool has_vent_connected = false;
					foreach (IRT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
					{
						if (a_RT_Data_Ventilation_Mecanique.Id_Puits_Hydraulique == a_RT_Data_Puits_Hydraulique.Index)
						{
							has_vent_connected = true;
							if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Simple_Flux)
							{
								foreach (RT_Data_Groupe a_RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
								{
									foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in a_RT_Data_Groupe.Bouche_Conduit_Collection)
									{
										if (a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == a_RT_Data_Ventilation_Mecanique.Index
											&& a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Reprise)
										{
											if (a_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
												throw new InputDataException("Erreur dans l'extension dynamique nommée : " + a_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit hydraulique");
											throw new InputDataException("Une ventilation simple flux de repris ne peut pas être connectée à un puit hydraulique", a_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
										}
									}
								}
							}
						}
					}
					if (!has_vent_connected)
						throw new InputDataException("Un puits hydraulique n'a pas été connecté à une ventilation mécanique", a_RT_Data_Puits_Hydraulique);

					// Wells are appended in input order after their checks have passed.
					data_zone.Puits_Hydraulique_Collection.Add(Convert_Data_Puits_Hydraulique(a_RT_Data_Puits_Hydraulique));
				}
			}
			// The returned zone holds the groups, ventilations and wells built above. The input
			// zone has also been changed, since its Is_Traversant and Typologie fields were
			// written earlier.
			return data_zone;
		}
		#endregion Convert Method
	}
}
