/*
 * Converts one RT generation description into the engine's COMETH_Data_Generation and checks along
 * the way that the installation is laid out correctly. It first builds the regulation object and,
 * for water-loop setups, checks the loop's generators. It then converts each generator and the
 * single production/storage element, appending them to the regulation's generator collection. Next
 * it walks every upstream source to check that everything fed by that source uses one fluid, and
 * that this fluid matches the source. A second pass confirms that each thermodynamic generator was
 * reached by some source. Finally the direct-cooling distribution, the priority mode, the storage
 * setpoint and the hydraulic-link setting are checked or set. Any broken rule raises
 * InputDataException or NotAKnownExtension, so no partly built result is returned.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Data.Entree.Gen.Data_Production_Stockage;
using COMETH.Data.Entree.Gen.Data_Production_Stockage.Data_Assemblage_Ballon;
using COMETH.Moteur;
using COMETH.Data.Entree.Gen.Data_Production_Stockage.Data_Ballon;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Prepro_RT_Service
    /// </summary>
    // Spécifique COMETH 
    internal partial class Prepro_RT_Service : COMETH_Objet
	{
        /// <summary>
        /// Builds a COMETH_Data_Generation from a_RTData_Generation and returns it once every check
        /// passes. The method does not read aOri_Alpha, aOri_Beta, aE_Mode_de_calcul or
        /// aType_Etude_Sensibilite itself; it hands them unchanged to the generator and storage
        /// creation services. Order matters here. Generators are converted before the storage
        /// element because the separate-instantaneous storage case inspects the converted generator
        /// list. The final setpoint and counting steps read the complete collection.
        /// </summary>
        internal COMETH_Data_Generation Convert_Data_Generation(RT_Data_Generation a_RTData_Generation, List<double> aOri_Alpha, List<double> aOri_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
		{
			int vCompteur = 0;

			// Je teste si la génération est valide! je commence par créer une data génération COMETH

			COMETH_Data_Generation vCOMETH_Data_Generation = new COMETH_Data_Generation();
			// Name and Index are copied first because the later storage error messages quote them
			// from the converted object.
			vCOMETH_Data_Generation.Name = a_RTData_Generation.Name;
			vCOMETH_Data_Generation.Index = a_RTData_Generation.Index;

			// Je converti la data gestion regulation en COMETH data gestion regulation version générique

			vCOMETH_Data_Generation.Gestion_Regulation_Generation = Convert_Data_Gestion_Regulation_Generation(a_RTData_Generation);

			// The water-loop validation runs only when the converted regulation is a
			// COMETH_Data_Gestion_Regulation_Boucle_Eau; other regulation kinds go straight to
			// generator conversion.
			System.Boolean vExistedb_Eau = vCOMETH_Data_Generation.Gestion_Regulation_Generation is COMETH.Data.Entree.Gen.Data_Gestion_Regulation_Generation.COMETH_Data_Gestion_Regulation_Boucle_Eau;
			if (vExistedb_Eau == true)
			{
				// vNumberPAC counts double-service heat pumps tied to a source and
				// vNumberGenerateur counts the other generators; both must end above zero.
				System.Int32 vNumberGenerateur = 0,
				vNumberPAC = 0;
						
				// Counting runs over every pair of source and generator, so a generator that is
				// not RT_Data_Generateur_Thermodynamique_Elec_Autre adds one for each upstream
				// source. Only the zero tests below read the counts. With no upstream source at
				// all, both counts stay 0 and the first exception is raised. Example: one source,
				// one boiler, and one PAC_double_service whose heating and cooling source ids both
				// equal that source's index gives counts of 1 and 1, which passes.
				foreach (IRT_Data_Source_Amont vData_Source_Amont in a_RTData_Generation.Source_Amont_Collection)
				{
					foreach (IRT_Data_Generateur vRTData_Generateur in a_RTData_Generation.Generateur_Collection)
					{
						if (vRTData_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
						{
							// An Elec_Autre generator is counted only when both its heating and
							// its cooling source ids point at this source; one linked on a single
							// side adds nothing to either counter.
							if(
								(vRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Ch == vData_Source_Amont.Index &&
								(vRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Fr == vData_Source_Amont.Index
								)
							{
								// Within a match, PAC_double_service raises the PAC count and any
								// other category raises the generator count.
								if((vRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Cat_Gen == RT_Types_Generateur_5.PAC_double_service)
									++vNumberPAC;
								else
									++vNumberGenerateur;
							}
						}
						else
							++vNumberGenerateur;
					}
				}
				// Rejects a loop with no heating generator; the next test rejects one with no
				// reversible heat pump. Either exception aborts the whole conversion.
				if (vNumberGenerateur == 0)
					throw (new InputDataException("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur pour le chauffage de la boucle d'eau"));

				if (vNumberPAC == 0)
					throw (new InputDataException("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur thermodynamique réversible"));
			}

			// je cree les generateurs

			foreach (IRT_Data_Generateur vData_RT_Generateur in a_RTData_Generation.Generateur_Collection)
			{

                // ESPACE CLIENT - CHECK GENERATEUR THERMODYNAMIQUE INSTANTANE
                if (vData_RT_Generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
				{
					// Non-reversible electric thermodynamic generators get two extra checks around
					// creation, while every other type goes through the same Create_Generateur
					// call without them. A fresh Prepro_Generateur_Service instance is made for
					// each generator.
					Prepro_Generateur_Service preproGenerateur = new Prepro_Generateur_Service();
                    // ESPACE CLIENT - TESTER SI LE GENERATEUR ESTINSTANTANNE
                    if ((vData_RT_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible).Id_FouGen_Mod == E_Id_FouGen_Mode7.Instantanne_ECS)
                    {
						// Instantaneous ECS mode is refused before any creation work, and the
						// exception names the generator and the Id_FouGen_Mod field so the message
						// points at the input to change.
						throw (new InputDataException("Un générateur thermodynamique ne peut pas être utilisé en ECS instantannée, mais uniquement en association avec un ballon",vData_RT_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible, "Id_FouGen_Mod"));
 				    }

					// The converted generator is appended before the type test below, so that test
					// looks at the engine object Create_Generateur built rather than at the RT
					// input.
					NORBEMEX_Data_Generateur vData_Generateur = preproGenerateur.Create_Generateur(vData_RT_Generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation);
					vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(vData_Generateur);

					// The condition reduces to: the created generator is a
					// COMETH_Data_Generateur_ChauffeEauGaz or a
					// COMETH_Data_Generateur_AccumulateurGaz. Either type is refused because it
					// needs a storage tank. The generator is already in the collection, but the
					// throw abandons the whole result.
					if (!(!(vData_Generateur is COMETH_Data_Generateur_ChauffeEauGaz) && (!(vData_Generateur is COMETH_Data_Generateur_AccumulateurGaz))) || (vData_Generateur is COMETH_Data_Generateur_AccumulateurGaz))
					{
						throw (new InputDataException("Les générateurs de type Chauffe-eau ou Accumulateur ne peuvent pas être utilisés en instantanné. Ils doivent être utilisés avec un ballon.", vData_RT_Generateur as RT_Data_Generateur_Combustion));
					}
				}
				else
				{
					// All other generator kinds are converted without extra checks and appended in
					// input order.
					Prepro_Generateur_Service preproGenerateur = new Prepro_Generateur_Service();
					NORBEMEX_Data_Generateur vData_Generateur = preproGenerateur.Create_Generateur(vData_RT_Generateur, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation);
					vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(vData_Generateur);
				}

				// client - counter pour le nombre de generateurs
				++vCompteur;

			}

			// The single-element rule is enforced before the storage loop, so that loop handles
			// zero or one element and the later setpoint step sees at most one storage.
			if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count > 1)
				throw new InputDataException("Génération " + a_RTData_Generation.Index + " : une génération ne doit pas contenir plus d'un élément de production/stockage (ballon)");
			#region Code after V2021 release 8013

			// Each storage element becomes one entry in the generator collection: either the
			// extension object itself, or an assembly built by Prepro_Ballon_Service according to
			// the storage type. An extension's exchanger/generator assembly list is rebuilt from
			// scratch with the base assembly first, so code reading index 0 of that list finds the
			// base one.
			foreach (IRT_Data_Production_Stockage vData_RT_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
			{
				// je test si il s'agit d'une extension (à ce stade cela veut dire que l'extension n'a pas encore été transformée en objet cométh)
				if (vData_RT_Production_Stockage is IData_Production_Stockage_Extension)
				{
					(((vData_RT_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon)).Assemblage_Echangeur_Generateur_Ballon_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
					((vData_RT_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Echangeur_Generateur_Base(vData_RT_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation, 0));
					// The appoint assembly is added only when the appoint collection exists and
					// holds at least one source; otherwise the extension keeps just its base
					// assembly.
					if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection != null)
						if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection.Count != 0)
							(((vData_RT_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon)).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Echangeur_Generateur_Appoint(vData_RT_Production_Stockage, 0));

					// The extension object itself, now carrying its assemblies, is stored as a
					// generator. This is why the final heating/cooling count skips
					// IData_Production_Stockage_Extension entries.
					vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add((vData_RT_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Generateur);
				}
				else
				{
					// Non-extension storage is converted according to Type_prod_stockage. A value
					// not listed in this switch adds nothing and raises no error here.
					switch (((vData_RT_Production_Stockage) as RT_Data_Production_Stockage).Type_prod_stockage)
					{
						case RT_Type_Ballon.Base_Seule:
							vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_BaseSeule(vData_RT_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation));
							break;
						case RT_Type_Ballon.Base_et_appoint_separes_instantanne:
							// These four flags compare what the storage needs, taken from
							// Id_Fou_Sto, with what the converted generators provide, taken from
							// Id_Fou_Gen.
							bool hasGenAppoint = false;
							bool hasGenECS = false;
							bool hasAppoint = false;
							bool hasECS = false;
							// SE and SE_Instantanne set hasAppoint, and ECS and SE_Instantanne set
							// hasECS, so SE_Instantanne requires both kinds of generator.
							if (vData_RT_Production_Stockage.Id_Fou_Sto == RT_Id_FouGen_Mode1.SE || vData_RT_Production_Stockage.Id_Fou_Sto == RT_Id_FouGen_Mode1.SE_Instantanne)
								hasAppoint = true;
							if (vData_RT_Production_Stockage.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS || vData_RT_Production_Stockage.Id_Fou_Sto == RT_Id_FouGen_Mode1.SE_Instantanne)
								hasECS = true;
							// This scan reads the collection filled by the generator loop above.
							// Ch_et_Appoint sets both flags, ECS sets only hasGenAppoint, and
							// Chauffage sets only hasGenECS. Example: Id_Fou_Sto SE_Instantanne
							// with a single Chauffage generator leaves hasGenAppoint false, so the
							// first exception fires.
							foreach (NORBEMEX_Data_Generateur generateur in vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection)
							{
								if (generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Ch_et_Appoint)
								{
									hasGenAppoint = true;
								}
								if (generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Ch_et_Appoint)
								{
									hasGenECS = true;
								}
							}
							// Each storage requirement without a matching generator throws. Both
							// messages quote the index and name copied at the start.
							if (hasAppoint && !hasGenAppoint)
							{
								throw new InputDataException("Génération ECS (index: " + vCOMETH_Data_Generation.Index + ", nom: " + vCOMETH_Data_Generation.Name + "): un ballon de stockage a été défini en configuration base et appoint séparé instantanné alors que aucun générateur d'appoint n'a été introduit dans la génération.");

							}
							if (hasECS && !hasGenECS)
							{
								throw new InputDataException("Génération en chauffage (index: " + vCOMETH_Data_Generation.Index + ", nom: " + vCOMETH_Data_Generation.Name + "): un ballon de stockage a été défini en configuration base et appoint séparé instantanné alors que aucun générateur d'appoint n'a été introduit dans la génération.");

							}
							// Once both checks pass, the instantaneous assembly is built and
							// appended like the other cases.
							vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_Base_AS_Instantane(vData_RT_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
							break;
						// The remaining cases differ only in which Prepro_Ballon_Service creation
						// method is called and whether the RT generation is passed along.
						case RT_Type_Ballon.Base_et_Appoint:
							vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_Base_et_Appoint(vData_RT_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation));
							break;
						case RT_Type_Ballon.Appoint_Seul:
							vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_AS_Ballon(vData_RT_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
							break;
						case RT_Type_Ballon.SSC_ap_ch_Independant:
							vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_SSC_ap_ch_Independant(vData_RT_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
							break;
						case RT_Type_Ballon.SSC_ap_ch_Raccorde:
							vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_SSC_ap_ch_Raccorde(vData_RT_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
							break;
					}
				}
			}

			// Noeuds amonts doivent être branchés en entrée d'un générateur thermodynamique
			List<IData_Generateur_Thermodynamique> vGenerateur_Thermodynamique = new List<IData_Generateur_Thermodynamique>();
			// The flag is declared outside the source loop, so once any reversible generator is
			// seen it stays true for every later source, whatever source that generator is linked
			// to. It is read only by the extracted-air rule. vGenerateur_Thermodynamique, declared
			// just above, gathers across all sources every thermodynamic generator or reversible
			// sub-generator found linked; the second pass checks membership in it.
			System.Boolean vExiste_Generateur_Reversible = false;

			// For each upstream source, vLList_EntreeFluidesGenerateurs collects the upstream
			// fluid index of everything fed by that source. That covers thermodynamic generators,
			// the heating and cooling halves of reversible generators, storage base and appoint
			// sources, and direct-cooling extensions. The list must be non-empty and hold a single
			// value, and that value must equal the source's own fluid. Only then is the source
			// converted and stored.
			foreach (IRT_Data_Source_Amont vData_Source_Amont in a_RTData_Generation.Source_Amont_Collection)
			{
				// Test de la compatibilité fluide

				List<int> vLList_EntreeFluidesGenerateurs = new List<int>(0);
				foreach (IRT_Data_Generateur vData_Generateur in a_RTData_Generation.Generateur_Collection)
				{

					// A plain thermodynamic generator is linked through its own Id_Source_Amont.
					// The Contains test keeps vGenerateur_Thermodynamique free of duplicates.
					if (vData_Generateur is IData_Generateur_Thermodynamique)
					{
						if ((vData_Generateur as IData_Generateur_Thermodynamique).Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as IData_Generateur_Thermodynamique).Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée

							if (!(vGenerateur_Thermodynamique.Contains(vData_Generateur as IData_Generateur_Thermodynamique)))
								vGenerateur_Thermodynamique.Add(vData_Generateur as IData_Generateur_Thermodynamique);

						}
					}

					// ESPACE CLIENT - MODIFICATIONS DU 09/07/2018
					if (vData_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
					{
						// Reversible electric generators are tracked through two sub-objects,
						// heating and cooling, each with its own source and fluid. One machine may
						// therefore draw on two different sources, or on the same source for both
						// halves.
						vExiste_Generateur_Reversible = true;
						if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée

							if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage)))
								vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage);

						}

						if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée

							if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement)))
								vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement);

						}
					}

					// Gas-absorption reversible generators follow the same heating and cooling
					// pattern, and each matching half contributes its fluid index.
					if (vData_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
					{
						vExiste_Generateur_Reversible = true;
						if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Id_Fl_Amont);

							if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage)))
								vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage);

						}

						if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée 
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Id_Fl_Amont);

							if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement)))
								vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement);

						}
					}

					// Gas-engine reversible generators use their _MG_ sub-objects with the same
					// logic.
					if (vData_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
					{
						vExiste_Generateur_Reversible = true;
						if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage.Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage.Id_Fl_Amont);

							if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage)))
								vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage);

						}

						if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement.Id_Source_Amont == vData_Source_Amont.Index)
						{
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée
							vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement.Id_Fl_Amont);

							if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement)))
								vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement);

						}
					}

                    // The gas-engine variant with ECS has its own pair of sub-objects, treated the
                    // same way.
                    if (vData_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                    {
                        vExiste_Generateur_Reversible = true;
                        if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Source_Amont == vData_Source_Amont.Index)
                        {
                            vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée
                            vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Fl_Amont);

                            if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage)))
                                vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage);

                        }

                        if ((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Source_Amont == vData_Source_Amont.Index)
                        {
                            vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée
                            vLList_EntreeFluidesGenerateurs.Add((int)(vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Fl_Amont);

                            if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement)))
                                vGenerateur_Thermodynamique.Add((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement);

                        }
                    }
                }

                foreach (IRT_Data_Production_Stockage vData_RT_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    // Storage sources also count as consumers of the source. Indexing [0] assumes
                    // every storage element has at least one base source, and only that first base
                    // source is examined here.
                    IRT_Data_Source_Ballon_Base vBSt = vData_RT_Production_Stockage.Source_Ballon_Base_Collection[0];
                    if (vBSt is IData_Generateur_Thermodynamique)
                    {
                        if ((vBSt as IData_Generateur_Thermodynamique).Id_Source_Amont == vData_Source_Amont.Index)
                        {
                            vLList_EntreeFluidesGenerateurs.Add((int)(vBSt as IData_Generateur_Thermodynamique).Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée

                            if (!(vGenerateur_Thermodynamique.Contains(vBSt as IData_Generateur_Thermodynamique)))
                                vGenerateur_Thermodynamique.Add(vBSt as IData_Generateur_Thermodynamique);

                        }
                    }

                    // Checker les conections appoints
                    if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection != null)
                    {
                        // Only an appoint collection with exactly one entry is inspected; zero or
                        // several appoint sources add nothing to the fluid list.
                        if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection.Count == 1)
                        {
                            IRT_Data_Source_Ballon_Appoint vBsp = vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection[0];
                            if (vBsp is IData_Generateur_Thermodynamique)
                            {

                                if ((vBsp as IData_Generateur_Thermodynamique).Id_Source_Amont == vData_Source_Amont.Index)
                                {
                                    vLList_EntreeFluidesGenerateurs.Add((int)(vBsp as IData_Generateur_Thermodynamique).Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée

                                    if (!(vGenerateur_Thermodynamique.Contains(vBsp as IData_Generateur_Thermodynamique)))
                                        vGenerateur_Thermodynamique.Add(vBsp as IData_Generateur_Thermodynamique);

                                }
                            }
                        }
                    }

                    // Mise à jour des Id_Parent
                    if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection != null && vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection.Count > 0)
                    {
                        // Id_Parent_Production_Stockage ties each appoint and base source back to
                        // its storage element's Index. The assignment sits inside the source loop,
                        // so it repeats with the same value once per source, and it does not run
                        // at all when there is no upstream source.
                        foreach (IRT_Data_Generateur vSourceBallonAppoint in vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection)
                            vSourceBallonAppoint.Id_Parent_Production_Stockage = vData_RT_Production_Stockage.Index;
                    }
                    if (vData_RT_Production_Stockage.Source_Ballon_Base_Collection.Count > 0)
                    {
                        foreach (IRT_Data_Generateur vSourceBallonBase in vData_RT_Production_Stockage.Source_Ballon_Base_Collection)
                            vSourceBallonBase.Id_Parent_Production_Stockage = vData_RT_Production_Stockage.Index;
                    }
                }
                // Cela concerne les rafraichissements direct
                foreach (IRT_Data_Distribution_Rafraichissement_Direct vDistrib_Raf_Dir in a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection)
                {
                    // Only extension direct-cooling distributions expose an upstream fluid, so
                    // other implementations play no part in this check.
                    if (vDistrib_Raf_Dir is IData_Distribution_Rafraichissement_Direct_Extension)
                    {
                        if (vDistrib_Raf_Dir.Id_Source_Amont == vData_Source_Amont.Index)
                        {
                            vLList_EntreeFluidesGenerateurs.Add((int)(vDistrib_Raf_Dir as IData_Distribution_Rafraichissement_Direct_Extension).Id_Fl_Amont); // lecture de INDEX du fluide à l'entrée
                        }
                    }
                }

                // A source that nothing draws from is rejected. An RT_Data_Source_Amont is passed
                // to the exception; an extension source is named in the message text instead.
                if (vLList_EntreeFluidesGenerateurs.Count == 0)
				{
					if (vData_Source_Amont is RT_Data_Source_Amont)
						throw new InputDataException("Aucun générateur n'a été connecté à la source amont", vData_Source_Amont as RT_Data_Source_Amont);
					else
						throw new InputDataException("Aucun générateur n'a été connecté à la source amont extension nommée : " + vData_Source_Amont.Name);
				}
				
				// Extracted-air rule: if no reversible generator has been seen so far, an EXT
				// source of extracted air must feed exactly one entry. Example: two heat pumps on
				// the same extracted-air source give a count of 2 and throw.
				if (!(vExiste_Generateur_Reversible) && vData_Source_Amont.Id_Fl_Amont == RT_Type_Fluide.EXT && vData_Source_Amont.Source_Amont_Air == RT_Types_Source_Amont_Air.extrait && vLList_EntreeFluidesGenerateurs.Count != 1)
						throw new InputDataException("Il faut brancher un et un seul générateur thermodynamique sur une source amont air extrait", a_RTData_Generation);

                Int32 vIndex = 0;
                // Every fluid index must equal the first one. Example: entries 2, 2, 3 pass the
                // first two comparisons and throw on 3. The list cannot be empty here because of
                // the earlier check.
                foreach (Int32 vType_Fluide in vLList_EntreeFluidesGenerateurs)
                {
                    if (vType_Fluide != vLList_EntreeFluidesGenerateurs[0])
                        throw new InputDataException("Les générateurs connectés à la source amont n'ont pas une même type de fluide amont");
                }
                // vIndex takes the shared fluid index, which must then match the source's own
                // Id_Fl_Amont cast to int. The exception uses the same RT-versus-extension split
                // as for an empty list.
                vIndex = vLList_EntreeFluidesGenerateurs[0];

                if (vIndex != (int)vData_Source_Amont.Id_Fl_Amont)
				{
					if (vData_Source_Amont is RT_Data_Source_Amont)
						throw new InputDataException("Les générateurs ne sont pas compatibles avec la source amont", vData_Source_Amont as RT_Data_Source_Amont, "Id_Fl_Amont");
					else
						throw new InputDataException("Les générateurs ne sont pas compatibles avec la source amont extension nommée : " + vData_Source_Amont.Name + ", Champ devant être modifié : Id_Fl_Amont");
				}

				// Stocke les sources amont dans l'object déja converti et si extension, je stock un objet générique NORBEMEX_Data_Source_Amont
				if (vData_Source_Amont is RT_Data_Source_Amont)
					vCOMETH_Data_Generation.Gestion_Regulation_Generation.Source_Amont_Collection.Add(Convert_Data_Source_Amont(vData_Source_Amont as RT_Data_Source_Amont));
				else if (vData_Source_Amont is IData_Source_Amont_Extension)
				{
					// ESPACE CLIENT LOT 2 - GESTION over extension
					if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceAmont().ContainsKey(vData_Source_Amont.GetType()))
						vCOMETH_Data_Generation.Gestion_Regulation_Generation.Source_Amont_Collection.Add(vData_Source_Amont as NORBEMEX_Data_Source_Amont);
					else
						throw new NotAKnownExtension(vData_Source_Amont.GetType());
				}
			}

			// Second pass: every thermodynamic generator, and every heating or cooling
			// sub-generator of a reversible one, must appear in the list built above. The two
			// Jalvaviksystem types are exempt.
			foreach (IRT_Data_Generateur vData_Generateur in a_RTData_Generation.Generateur_Collection)
			{
				// The whole-generator test and the per-half tests below are separate ifs, so a
				// generator matching more than one of them must pass each one. Membership is
				// checked against the objects collected in the source loop.
				if (vData_Generateur is IData_Generateur_Thermodynamique && !(vData_Generateur is Jalvaviksystem_SS_Data_ECS || vData_Generateur is Jalvaviksystem_SS_Data))
				{

					if (!(vGenerateur_Thermodynamique.Contains(vData_Generateur as IData_Generateur_Thermodynamique)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont.");

				}

				// For reversible types each half is tested on its own, so the message says whether
				// heating or cooling lacks a source.
				if (vData_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
				{
					if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");

					if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");

				}

				if (vData_Generateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
				{

					if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");

					if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");

				}

				if (vData_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
				{

					if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");

					if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement)))
						throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");

				}

                if (vData_Generateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                {

                    if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage)))
                        throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");

                    if (!(vGenerateur_Thermodynamique.Contains((vData_Generateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement)))
                        throw new InputDataException("Le générateur thermodynamique " + vData_Generateur.Name + " (index:" + vData_Generateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");

                }
            }

            foreach (IRT_Data_Production_Stockage vData_RT_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                // Storage sources get the same connection check, again reading only the first base
                // source. A thermodynamic base must be linked when it is an IData_Service_ECS
                // whose Id_Fou_Gen is not ECS, or when it is an
                // RT_Data_Source_Ballon_Base_Thermodynamique. A thermodynamic base meeting neither
                // condition is not checked.
                IRT_Data_Source_Ballon_Base vBSt = vData_RT_Production_Stockage.Source_Ballon_Base_Collection[0];
                if (vBSt is IData_Generateur_Thermodynamique)
                {
                    if(vBSt is IData_Service_ECS)
                        if(!((vBSt as IData_Service_ECS).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS))
                            if (!(vGenerateur_Thermodynamique.Contains(vBSt as IData_Generateur_Thermodynamique)))
                                throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique de base " + vBSt.Name + " (index:" + vBSt.Index + ") n'est relié à aucune source amont.");
                    if (vBSt is RT_Data_Source_Ballon_Base_Thermodynamique)
                        if (!(vGenerateur_Thermodynamique.Contains(vBSt as IData_Generateur_Thermodynamique)))
                            throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique de base " + vBSt.Name + " (index:" + vBSt.Index + ") n'est relié à aucune source amont.");

                }

                // Checker les conections appoints
                if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection != null)
                {
                    // As in the source loop, only a lone appoint source is checked.
                    if (vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection.Count == 1)
                    {
                        IRT_Data_Source_Ballon_Appoint vBsp = vData_RT_Production_Stockage.Source_Ballon_Appoint_Collection[0];
                        if (vBsp is IData_Generateur_Thermodynamique)
                        {
                                if (!(vGenerateur_Thermodynamique.Contains(vBsp as IData_Generateur_Thermodynamique)))
                                    throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique d'appoint " + vBsp.Name + " (index:" + vBsp.Index + ") n'est relié à aucune source amont.");

                        }
                    }
                }
            }

            // ESPACE CLIENT - CREATE DISTRIBUTION_RAFRAICHISSEMENT_DIRECT
            if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count != 0)
			{
				// At most one direct-cooling distribution is allowed per generation.
				if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count > 1)
				{
					throw new InputDataException("Une seule distribution de rafraichissement direct est autorisée par generation");
				}

				IRT_Data_Distribution_Rafraichissement_Direct vRT_Data_Distribution_Rafraichissement_Direct = a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection[0];

				// Its runtime type must be registered with the extensions manager; otherwise
				// NotAKnownExtension reports that type.
				if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionRafraichissementDirect().ContainsKey(vRT_Data_Distribution_Rafraichissement_Direct.GetType()))
					vCOMETH_Data_Generation.Dist_Raf_Direct = vRT_Data_Distribution_Rafraichissement_Direct as NORBEMEX_Data_Distribution_Rafraichissement_Direct;
				else
					throw new NotAKnownExtension(vRT_Data_Distribution_Rafraichissement_Direct.GetType());

			}

			#endregion


			// An empty generator collection is accepted only when a direct-cooling distribution
			// was set just above.
			if (vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count == 0 && vCOMETH_Data_Generation.Dist_Raf_Direct == null)
                throw new InputDataException("Génération: aucun générateur présent. Au moins un générateur doit être ajouté.", a_RTData_Generation);
			
			// In alternated priority mode the last converted entry is the reference. When it is a
			// COMETH_Data_Generateur, every entry must share its Id_Fou_Gen, and none may be
			// Bi_Postes_Ch_Fr. If the last entry is not a COMETH_Data_Generateur, nothing is
			// checked. Example: two Chauffage generators pass, but appending an ECS generator
			// makes ECS the reference and the first Chauffage entry throws.
			if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Alterné)
			{
				if (vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection[vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count-1] is COMETH_Data_Generateur)
				{
					RT_Types_Fonctionnements_Generateur aTypeVernature = (vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection[vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] as COMETH_Data_Generateur).Id_Fou_Gen;
					foreach (NORBEMEX_Data_Generateur generateur in vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection)
					{
						if (aTypeVernature != generateur.Id_Fou_Gen)
							throw new InputDataException("Un mode de gestion alterné n'admet que des générateurs avec la même fonction (chauffage, refroidissement, ECS ou chauffage/ECS).", a_RTData_Generation);
						if (generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Bi_Postes_Ch_Fr)
							throw new InputDataException("Un mode de gestion alterné n'admet que pas de générateurs bi-postes chauffage/refroidissement.", a_RTData_Generation);
					}
				}
			}
			
			// vThetha starts at 99 and can only fall through Math.Min. It stays 99 when there is
			// no storage element or no assembly qualifies, and the final value is written to
			// Theta_Wm_ProdSto_Ecs.
			Double vThetha=99;
			foreach (IRT_Data_Production_Stockage vData_RT_New_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                RT_Id_FouGen_Mode1 vSt = vData_RT_New_Production_Stockage.Id_Fou_Sto;

                // The scan runs only when the last collection entry is a COMETH_Data_Generateur;
                // it then looks at every ballon assembly generator in the collection.
                if (vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection[vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur)
                {
					foreach (NORBEMEX_Data_Generateur generateur in vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection)
					{
                        if (generateur is COMETH_Data_Assemblage_Ballon_Generateur)
                        {
                            // The first exchanger/generator assembly supplies the ECS generator.
                            // One that is thermodynamic and serves both ECS and heating may not
                            // feed a storage whose Id_Fou_Sto is ECS or SE_Instantanne.
                            NORBEMEX_Data_Generateur vGenerateur_ECS = (generateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS;
                            if (vGenerateur_ECS is IData_Generateur_Thermodynamique && vGenerateur_ECS is IData_Service_ECS && vGenerateur_ECS is IData_Service_Chauffage)
                            {
                                if (vSt == RT_Id_FouGen_Mode1.ECS || vSt == RT_Id_FouGen_Mode1.SE_Instantanne)
                                {
                                    throw new InputDataException("La PAC double service ne peut pas être reliée à un ballon de stockage ayant une fonction de chauffage. Seul un ballon de stockage ECS est autorisé.");
                                }
                            }

                            // Assemblies in ECS or Ch_et_Appoint mode contribute a setpoint: the
                            // second thermostat's theta_c when there are two or more thermostats,
                            // otherwise the first. Example: thermostats at 55 and 60 give min(99,
                            // 60) = 60.
                            if ((generateur as COMETH_Data_Assemblage_Ballon_Generateur).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || (generateur as COMETH_Data_Assemblage_Ballon_Generateur).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Ch_et_Appoint)
                            {
								if ((generateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 1)
									vThetha = Math.Min(vThetha, (generateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].theta_c);
								else
									vThetha = Math.Min(vThetha, (generateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].theta_c);
							}
						}
					}
                }
            }
			vCOMETH_Data_Generation.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs = vThetha;

			// Counts heating and cooling generators, leaving out ballon assemblies and production
			// extensions.
			Int32 vNumberChauffage = 0;
			Int32 vNumberRefroidissement = 0;
			foreach (NORBEMEX_Data_Generateur generateur in vCOMETH_Data_Generation.Gestion_Regulation_Generation.Generateur_Collection)
			{
				if (!(generateur is COMETH_Data_Assemblage_Ballon_Generateur) && !(generateur is IData_Production_Stockage_Extension))
				{
					// The condition reduces to Id_Fou_Gen being Chauffage, Ch_et_Appoint or
					// Bi_Postes_Ch_Fr.
					if (!((generateur.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Chauffage) && (generateur.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Ch_et_Appoint)) || generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Bi_Postes_Ch_Fr)
					{
						vNumberChauffage++;
					}
					// The condition reduces to Refroidissement, Bi_Postes_Ch_Fr or ECS_et_Fr, so a
					// bi-post generator counts on both sides.
					if (!((generateur.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Refroidissement) && (generateur.Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.Bi_Postes_Ch_Fr)) || generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS_et_Fr)
					{
						vNumberRefroidissement++;
					}
				}
			}
			// With Idraccord_Gnr at 0, exactly one heating or exactly one cooling generator is
			// refused, and the message points to Idraccord_gnr. Example: one Chauffage boiler and
			// two chillers give counts of 1 and 2, which throws; two boilers and no chiller give 2
			// and 0, which passes.
			if (vCOMETH_Data_Generation.Gestion_Regulation_Generation.Idraccord_Gnr == 0 && (vNumberChauffage == 1 || vNumberRefroidissement == 1))
				throw new InputDataException("Génération: un seul générateur de chauffage et/ou de refroidissement est défini. Le paramètre Idraccord_gnr doit être fixé à 1 (pas de raccordement hydraulique des générateurs entre eux).", a_RTData_Generation, "Idraccord_gnr");

			// Reached only after every check above has passed, so the caller receives a fully
			// converted generation.
			return vCOMETH_Data_Generation;
		}

	}
}
