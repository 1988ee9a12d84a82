// Brought from 046_RE2020 (Services/PreProcessing/Prepro_RT_Service.Projet.cs): Convert_Data_Projet, the project-level conversion
// Prepro_RT_Service.Convert calls and only that version holds; namespaces RE2020.* -> RT2012.Prepro_RT / COMETH, calculation passes
// Th_B..Th_DC -> CalculB..CalculD_CE1, calls put in the form of this engine's Convert_Data_Batiment / Convert_Data_Dist_CTA_*.
// Left out as RE2020-only (no such input or mode here): the fictitious-cooling pass of the Th_DBC / Th_D_et_C sub-modes and the
// wastewater-evacuation intergroup networks, the CTA_DAC_TV ventilation type.
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Entree;
using RT2012.Entree.Bat;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;
using RT2012.Entree.Dis;
using RT2012.Entree.Emi;
using RT2012.Entree.Pv;
using RT2012.Entree.Ven;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.Production_Stockage;
using RT2012.Data_RT2012.Entree.Data_RT_Parking;
using RT2012.Prepro_RT.Convert_Data.Bat.Parkings;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service
    {
        /// <summary>
        /// Builds the engine's project from the input project. PV installs, buildings and parkings
        /// are converted in every calculation mode. Only in CalculC, CalculE_Hiver and CalculD_CE1
        /// are PCADs, generations, intergroup and group distributions and air-handler distributions
        /// also converted and cross-checked. Each check throws InputDataException on the first
        /// inconsistency, so the caller gets either the finished project or an exception. A child
        /// is built and filled before it is added to its parent, except that each generation is
        /// added to the project first so later lookups by index reach it.
        /// </summary>
        internal COMETH_Data_Projet Convert_Data_Projet(RT_Data_Projet a_RT_Data_Projet)
        {
            COMETH_Data_Projet lProjet = new COMETH_Data_Projet();
            lProjet.Index = a_RT_Data_Projet.Index;
            lProjet.Version = a_RT_Data_Projet.Version;

            // Simu is checked first because the PV loop below already reads Simu.Mode_Calcul_RT; a
            // project without a simulation is reported as an input error rather than failing on a
            // null reference there.
            if (a_RT_Data_Projet.Simu == null)
            {
                throw new InputDataException(@"Le projet doit contenir un unique objet simulation.", a_RT_Data_Projet);
            }

            // One mask collection is created for the whole project and handed to every PV sensor
            // conversion, so any mask those conversions record ends up in this shared collection
            // rather than in per-sensor copies.
            COMETH_Data_Masque_Collection lCollectionMasque = new COMETH_Data_Masque_Collection();
            lProjet.Masque_Collection = lCollectionMasque;

            // The PV tree is rebuilt level by level: each install, then each of its inverters,
            // then each inverter's sensors. A child is filled before it is added to its parent, so
            // an install with no inverters, or an inverter with no sensors, is still converted and
            // added, just empty.
            foreach (RT_Data_PV_install lPV in a_RT_Data_Projet.PV_install_Collection)
            {
                COMETH_Data_PV_install lPV_Projet = Convert_Data_PV_install(lPV);

                foreach (RT_Data_Onduleur_PV lOnduleur in lPV.Onduleur_PV_Collection)
                {
                    COMETH_Data_Onduleur_PV lOnduleur_Projet = Convert_Data_Onduleur_PV(lOnduleur);

                    foreach (RT_Data_Capteur_PV lCapteur in lOnduleur.Capteur_PV_Collection)
                    {
                        // Sensors receive the project's orientation angles and calculation mode
                        // along with the shared mask collection. The angles are read from lProjet,
                        // so they are whatever values the new COMETH_Data_Projet holds at this
                        // point, not values copied from the input project.
                        COMETH_Data_Capteur_PV lCapteur_Projet = Convert_Data_Capteur_PV(lCapteur,
                            lCollectionMasque, lProjet.Ori_Alpha, lProjet.Ori_Beta, a_RT_Data_Projet.Simu.Mode_Calcul_RT);

                        lOnduleur_Projet.DataCapteursPV.Add(lCapteur_Projet);
                    }

                    lPV_Projet.DataOnduleurPV.Add(lOnduleur_Projet);
                }


                lProjet.PV_install_Collection.Add(lPV_Projet);

            }


            // Construction du Bâtiment
            if (a_RT_Data_Projet.Batiment_Collection.Count == 0)
            {
                // At least one building is required. PV installs have already been converted when
                // this runs, so a project with PV but no building fails only after that work.
                throw new InputDataException(@"Le projet doit contenir au moins un bâtiment.", a_RT_Data_Projet);
            }

            foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
            {
                // Every building is converted with the simulation settings, the project's
                // orientation angles and the simulation altitude, and appended in input order.
                lProjet.Batiment_Collection.Add(
                    Convert_Data_Batiment(lBat,
                    a_RT_Data_Projet.Simu, lProjet.Ori_Alpha, lProjet.Ori_Beta, a_RT_Data_Projet.Simu.Altitude));
            }

            if (a_RT_Data_Projet.Parking_Collection.Count > 0)
            {
                // A new Prepro_Parking_Service is created for every parking, so each parking goes
                // through its own service instance; the converted parkings keep input order.
                foreach (RT_Data_Parking lParking in a_RT_Data_Projet.Parking_Collection)
                {
                    var lParkingCore = (new Prepro_Parking_Service()).Convert_Data(lParking);
                    lProjet.Parking_Collection.Add(lParkingCore);
                }
            }

            // Réseau ECS bouclé
            // Préparation de la liste des identifiants de distribution secondaire ECS, de distribution primaire ECS et du PCAD pour les réseaux ECS bouclés (s'il y en a).
            if (a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC || a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver ||
                a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1)
            {
                // These lists gather indexes once so the connection checks below can test
                // membership: intergroup cooling, intergroup heating and intergroup ECS
                // distribution indexes, plus the ballon ids named by group ECS and group heating
                // distributions. They are plain lists, so duplicates are kept and each Contains is
                // a linear scan over all entries.
                List<int> lListeIndexDistriFroid = new List<int>();
                List<int> lListeIdPrimChaud = new List<int>();
                List<int> lListeIdPrimECS = new List<int>();
                List<int> lListeIdBallonDistritECS = new List<int>();
                List<int> lListeIdBallonDistriChaud = new List<int>();

                // dictionnaire des Id des groupes et leur lien avec une distrib froid
                Dictionary<RT_Data_Groupe, Boolean> lDictIdGroupeConnecteDistFroid;

                // on initialise que les listes de primaires connectées à un réseau ECS ou chaud ne sont pas vide.
                foreach (IRT_Data_Distribution_Intergroupe_ECS lDistri in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                {
                    // Every intergroup ECS distribution contributes its index, native or
                    // extension, whatever generation or PCAD it names.
                    lListeIdPrimECS.Add(lDistri.Index);
                }
                foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lEmet in lGroupe.Emetteur_ECS_Collection) {
                                // Every ECS emitter must have a group ECS distribution: it is
                                // dereferenced without a null test, here and in every later pass.
                                // Its ballon id is recorded whether or not a ballon with that
                                // index exists anywhere in the project.
                                int lIdBallonGroupe = lEmet.Distribution_Groupe_ECS.Id_Ballon;
                                lListeIdBallonDistritECS.Add(lIdBallonGroupe);
                            }
                            foreach (RT_Data_Emetteur lEmet in lGroupe.Emetteur_Collection)
                            {
                                // Heating distributions are optional on an emitter. Only emitters
                                // that have one contribute a ballon id, and emitters without one
                                // are skipped by every heating check below.
                                if (lEmet.Distribution_Groupe_Chaud != null)
                                {
                                    int lIdBallonGroupe = lEmet.Distribution_Groupe_Chaud.Id_Ballon;
                                    lListeIdBallonDistriChaud.Add(lIdBallonGroupe);
                                }
                            }


                        }
                    }
                }

                // Intergroup heating indexes come from all heating distributions in the project,
                // native or extension; the intergroup cooling indexes that follow come from the
                // native cooling collection only.
                foreach (IRT_Data_Distribution_Intergroupe_Chaud lDistri in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection) {
                    lListeIdPrimChaud.Add(lDistri.Index);
                }

                foreach (RT_Data_Distribution_Intergroupe_Froid lDistri in a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection) {
                    lListeIndexDistriFroid.Add(lDistri.Index);
                }

                // Contrôle du raccordement des distributions de groupe aux distributions intergroupes
                foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lEmet in lGroupe.Emetteur_ECS_Collection)
                            {
                                // An ECS emitter passes when its group distribution names an
                                // intergroup ECS distribution through Id_Dist_Primaire, or a
                                // ballon through an Id_Ballon found in the list built above; it
                                // fails only when neither id is found. Example: Id_Dist_Primaire
                                // 7, with intergroup ECS distributions 1 and 2 only, still passes
                                // when its Id_Ballon is in the list.
                                if (!lListeIdPrimECS.Contains(lEmet.Distribution_Groupe_ECS.Id_Dist_Primaire) &&
                                    !lListeIdBallonDistritECS.Contains(lEmet.Distribution_Groupe_ECS.Id_Ballon))
                                {
                                    throw new InputDataException(@"La distribution d'ECS du groupe doit être reliée à une distribution intergroupe", lEmet);
                                }                              
                            }

                            foreach (RT_Data_Emetteur lEmet in lGroupe.Emetteur_Collection)
                            {
                                // Heating follows the same rule, with Id_Dist_1re in place of
                                // Id_Dist_Primaire, and emitters without a heating distribution
                                // are not tested. An emitter with Id_Dist_1re = 4 passes if
                                // intergroup heating distribution 4 exists, whatever its ballon
                                // id.
                                if (lEmet.Distribution_Groupe_Chaud != null  && !lListeIdPrimChaud.Contains(lEmet.Distribution_Groupe_Chaud.Id_Dist_1re) &&
                                    !lListeIdBallonDistriChaud.Contains(lEmet.Distribution_Groupe_Chaud.Id_Ballon))
                                {
                                    throw new InputDataException(@"La distribution de chaud du groupe doit être reliée à une distribution intergroupe", lEmet);
                                }

                                // Cooling has no ballon alternative: the group cooling
                                // distribution must name an existing intergroup cooling
                                // distribution. With cooling distributions 1 and 2 only, an
                                // emitter whose Id_Dist_1re is 3 throws.
                                if (lEmet.Distribution_Groupe_Froid != null && !lListeIndexDistriFroid.Contains(lEmet.Distribution_Groupe_Froid.Id_Dist_1re)) {
                                    throw new InputDataException(@"La distribution de froid du groupe doit être reliée à une distribution intergroupe", lEmet);
                                }
                            }
                        }
                    }
                }
                
                // PCADs are converted before generations. SetDeltaThetaRegBoucleSolaire runs
                // before Convert_Data_PCAD, so any value it sets on the input PCAD is in place
                // when the conversion reads it. The converted PCAD is added to the project at
                // once, so the ballon lookups below work on the very object the project keeps.
                foreach (RT_Data_PCAD lPCAD in a_RT_Data_Projet.PCAD_Collection)
                {
                    this.SetDeltaThetaRegBoucleSolaire(a_RT_Data_Projet, lPCAD);

                    COMETH_Data_PCAD lPCADProjet = Convert_Data_PCAD(lPCAD, lProjet.Ori_Alpha, lProjet.Ori_Beta,
                        a_RT_Data_Projet.Simu.Mode_Calcul_RT, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                    lProjet.PCAD_Collection.Add(lPCADProjet);

                    // Both flags are declared per PCAD, outside the ballon loop, so once one
                    // ballon sets them they stay true for the PCAD's later ballons. lEmetLiee
                    // records that some emitter was attached to a ballon; lDistrIntrILi records
                    // that some ECS emitter names an intergroup ECS distribution.
                    bool lEmetLiee = false;
                    bool lDistrIntrILi = false;
                    // For each decentralised ballon the whole project is walked, building by
                    // building, zone by zone and group by group, to find the ECS and heating
                    // emitters whose group distribution names that ballon's index.
                    foreach (IRT_Data_Ballon_Decentralise lballoncentralise in lPCAD.Ballon_Decentralise_Collection)
                    {

                        foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                        {
                            foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                            {
                                foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                                {
                                    foreach (RT_Data_Emetteur_ECS lEmet in lGroupe.Emetteur_ECS_Collection)
                                    {
                                        // The match is made on the ballon index alone: the group
                                        // ECS distribution is converted and added to the
                                        // secondaries of the PCAD assembly found under that same
                                        // index.
                                        if (lEmet.Distribution_Groupe_ECS.Id_Ballon == lballoncentralise.Index)
                                        {
                                            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD lballonPCAD = lPCADProjet.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(lballoncentralise.Index);

                                            double lEmetEchelon;
                                            // The emitter's share is scaled by a floor area: the
                                            // two residential usages, collective housing and
                                            // individual house, use the group's SHAB, and every
                                            // other usage uses its SURT. With SHAB = 80 and
                                            // Rat_em_e = 0.5, the value passed to the conversion
                                            // is 40.
                                            if (lZone.Usage == RT_Usage.Residentiel_collectif || lZone.Usage == RT_Usage.Maison_individuelle) // c'est un type residentiel
                                            {
                                                lEmetEchelon = lGroupe.SHAB * lEmet.Rat_em_e;
                                            }
                                            else // groupe non residentiel
                                            {
                                                lEmetEchelon = lGroupe.SURT * lEmet.Rat_em_e;
                                            }

                                            COMETH_Data_Distribution_Groupe_ECS lDistrECS = Convert_Data_Distribution_Groupe_ECS(
                                                lEmet.Distribution_Groupe_ECS, lZone.Usage, lEmetEchelon, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                            // The emitter and group indexes are stored on the
                                            // converted distribution, because once it is attached
                                            // to a ballon nothing else records which emitter and
                                            // group it came from.
                                            lDistrECS.Id_Em = lEmet.Index;
                                            lDistrECS.Id_Gr = lGroupe.Index;

                                            lballonPCAD.Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Add(lDistrECS);

                                            lEmetLiee = true;

                                        }

                                        // This test runs for every ECS emitter of the project, not
                                        // only those attached to the current ballon, so
                                        // lDistrIntrILi becomes true as soon as any ECS emitter
                                        // anywhere names any intergroup ECS distribution.
                                        foreach (IRT_Data_Distribution_Intergroupe_ECS lDistriIntr in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                        {
                                            if (lEmet.Distribution_Groupe_ECS.Id_Dist_Primaire == lDistriIntr.Index)
                                            {

                                                lDistrIntrILi = true;
                                            }
                                        }
                                    }

                                    foreach (RT_Data_Emetteur lEmet in lGroupe.Emetteur_Collection)
                                    {
                                        // A heating emitter is attached only when it is flagged as
                                        // a heating emitter, has a heating distribution and names
                                        // this ballon. Here the ballon assembly is cast to the
                                        // concrete COMETH type, because the heating secondaries
                                        // are reached through its Distribution_Intergroupe_Chaud
                                        // and regulation object.
                                        if (lEmet.Is_emetteur_chaud == RT_Oui_Non.Oui && lEmet.Distribution_Groupe_Chaud != null &&
                                           lEmet.Distribution_Groupe_Chaud.Id_Ballon == lballoncentralise.Index)
                                        {
                                            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD lballonPCAD = (COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)(lPCADProjet.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(lballoncentralise.Index));                                            

                                            COMETH_Data_Distribution_Groupe_Chaud lDistrChaud = Convert_Data_Distribution_Groupe_Chaud(
                                                lEmet.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                            lDistrChaud.Id_Em = lEmet.Index;
                                            lDistrChaud.Id_Gr = lGroupe.Index;

                                            lballonPCAD.Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDistrChaud);

                                            lEmetLiee = true;
                                        }
                                    }
                                }
                            }
                        }

                        // After the walk, a ballon with no emitter attached stops the conversion,
                        // unless an earlier ballon of the same PCAD already set the flag.
                        if (!lEmetLiee)
                        {
                            throw new InputDataException(@"La distribution d'ECS du groupe doit être reliée à un objet ballon décentralisé", lPCAD);
                        }

                        // A CESCAI PCAD also needs, at this point, some ECS emitter in the project
                        // that names an intergroup ECS distribution.
                        if (lPCAD.Type_PCAD == E_Type_PCAD.CESCAI && !lDistrIntrILi)
                        {
                            throw new InputDataException(@"La distribution d'ECS du groupe doit être reliée à une distribution intergroupe", lPCAD);
                        }
                    }
                    
                    // For a CESCAI, the intergroup ECS distributions whose Id_PCAD equals this
                    // PCAD's index are attached to its centralised ballon assembly, and each must
                    // be a looped network. A native distribution is converted. An extension is
                    // added as is, and only if its type is registered with the extensions manager,
                    // though an unregistered one still counts as found.
                    if(lPCAD.Type_PCAD == E_Type_PCAD.CESCAI)
                    {
                        bool distriIntr = false;
                        foreach (IRT_Data_Distribution_Intergroupe_ECS distri in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                        {
                            if (distri.Id_PCAD == lPCAD.Index)
                            {
                                if (distri is RT_Data_Distribution_Intergroupe_ECS)
                                {
                                    if (distri.Type_Reseau_Intergroupe_ECS != RT_Type_Reseau_ECS.Boucle)
                                    {
                                        throw new InputDataException(@"La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé", (RT_Data_Distribution_Intergroupe_ECS)distri, "Type_Reseau_Intergroupe_ECS");
                                    }

                                    // The PCAD is looked up by the distribution's Id_PCAD, which
                                    // equals lPCAD.Index in this branch, so the distribution goes
                                    // to the PCAD just converted.
                                    lProjet.PCAD_Collection.GetElementAtIndex(distri.Id_PCAD).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(
                                        Convert_Data_Distribution_Intergroupe_ECS(distri as RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                                    distriIntr = true;
                                }
                                else if (distri is IData_Distribution_Intergroupe_ECS_Extension)
                                {
                                    if (distri.Type_Reseau_Intergroupe_ECS != RT_Type_Reseau_ECS.Boucle)
                                    {
                                        throw new InputDataException(
                                            $"Erreur dans l'extension dynamique nommée : {distri.Name}\n" +
                                            $" La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé");
                                    }

                                    if (Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(distri.GetType()))
                                    {
                                        lProjet.PCAD_Collection.GetElementAtIndex(distri.Id_PCAD).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(distri as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                    }

                                    distriIntr = true;
                                }
                            }
                        }

                        // If no intergroup ECS distribution names this CESCAI, the conversion
                        // stops.
                        if (!distriIntr)
                        {
                            throw new InputDataException(@"Il manque une distribution intergroupe d'ECS dans votre CESCAI", lPCAD);
                        }
                    }

                }



                // The test reads the input collections, so a project with a PCAD but no generation
                // passes and skips the generation loop below. It runs after the PCAD pass, so PCAD
                // errors are reported first.
                if(a_RT_Data_Projet.Generation_Collection.Count == 0 && a_RT_Data_Projet.PCAD_Collection.Count == 0)
                {
                    throw new InputDataException(@"Veuillez mettre une génération ou une PCAD dans votre projet", a_RT_Data_Projet);
                }

                // dictionnaire des Id des groupes et leur lien avec une distrib froid
                lDictIdGroupeConnecteDistFroid = new Dictionary<RT_Data_Groupe, bool>();

                // Each pass converts one generation, attaches every intergroup distribution whose
                // Id_Gen names it together with their group distributions, and runs that
                // generation's consistency checks before moving to the next. The group dictionary
                // created just above is shared by all generations, so marks set while processing
                // one generation remain for the next and for the final climatised-group check.
                foreach (RT_Data_Generation lGenerationProj in a_RT_Data_Projet.Generation_Collection)
                {
                    // RE2020-only part left out: the generation's back-reference to its project and the sources' parent production-storage id (RT2012's engine reads neither).

                    this.SetDeltaThetaRegBoucleSolaire(a_RT_Data_Projet, lGenerationProj);

                    // As with PCADs, SetDeltaThetaRegBoucleSolaire runs first, so its effect on
                    // the input generation is visible to Convert_Data_Generation, which also
                    // receives the orientation angles, the calculation mode and the
                    // sensitivity-study type.
                    COMETH_Data_Generation lGenerationProjet = Convert_Data_Generation(lGenerationProj,
                                                                                        lProjet.Ori_Alpha,
                                                                                        lProjet.Ori_Beta,
                                                                                        a_RT_Data_Projet.Simu.Mode_Calcul_RT,
                                                                                        a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                    // The converted generation is added before its distributions are attached.
                    // Later code finds it either through GetElementAtIndex(Id_Gen) or as the last
                    // element of Generation_Collection, and both rely on it already being in the
                    // project and being the most recent addition.
                    lProjet.Generation_Collection.Add(lGenerationProjet);

                    // Booléen d'issue de recherche de relevant réseau de distribution
                    Boolean lEmetLieEcs = false;
                    // lEmetLieDistriPrimaire says an ECS primary, native or mixte, is attached to
                    // this generation, and enables the ECS generator check. lEmetLieGenerateur
                    // says some distribution of any kind is connected, and feeds the final
                    // no-connection test. The ECS flag just above is set only by that generator
                    // check.
                    Boolean lEmetLieDistriPrimaire = false;
                    Boolean lEmetLieGenerateur = false;

                    // Création de la Distribution primaire
                    foreach (IRT_Data_Distribution_Intergroupe_ECS lDistriIn in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                    {
                        // Every intergroup ECS distribution must name a generation or a PCAD with
                        // a positive index: Id_Gen = 0 with Id_PCAD = 0 throws, while Id_Gen = 0
                        // with Id_PCAD = 3 passes. The test sits inside the generation loop, so it
                        // repeats once per generation, and a project without generations never
                        // runs it.
                        if (lDistriIn.Id_Gen <= 0 && lDistriIn.Id_PCAD <= 0)
                        {
                            if (lDistriIn is RT_Data_Distribution_Intergroupe_ECS)
                            {
                                throw new InputDataException(@"Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur", lDistriIn as RT_Data_Distribution_Intergroupe_ECS, "Id_Gen/Id_PCAD");
                            }
                            else if (lDistriIn is IData_Extension)
                            {
                                throw new InputDataException(
                                    $"Erreur dans l'extension dynamique nommée : {lDistriIn.Name}\n" +
                                    $" Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                            }
                        }
                        // Only distributions whose Id_Gen equals this generation's input index are
                        // attached. With generations 1 and 2, a distribution with Id_Gen = 2 is
                        // skipped in generation 1's pass and attached in generation 2's; one
                        // naming only a PCAD was handled above.
                        if (lDistriIn.Id_Gen == lGenerationProj.Index)
                        {
                            lEmetLieDistriPrimaire = true;

                            if (lDistriIn is RT_Data_Distribution_Intergroupe_ECS)
                            {
                                // A native distribution is converted and added to the ECS
                                // primaries of the generation found under Id_Gen, which in this
                                // branch is the one just converted.
                                lProjet.Generation_Collection.GetElementAtIndex(lDistriIn.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(
                                    Convert_Data_Distribution_Intergroupe_ECS(lDistriIn as RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                            }
                            else if (lDistriIn is IData_Distribution_Intergroupe_ECS_Extension && Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(lDistriIn.GetType()))
                            {
                                (lDistriIn as NORBEMEX_Data_Distribution_Intergroupe_ECS).Dist_Second_ECS_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                // A registered extension is added as the very object from the
                                // input, after its secondary collection was replaced by an empty
                                // one, so any secondaries it held before are dropped and only
                                // those attached below remain. An unregistered extension is not
                                // added at all.
                                lProjet.Generation_Collection.GetElementAtIndex(lDistriIn.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add((lDistriIn as NORBEMEX_Data_Distribution_Intergroupe_ECS));
                            }

                            // Creation de la distribution secondaire
                            foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur_ECS lEmet in lGroupe.Emetteur_ECS_Collection)
                                        {
                                            // Group ECS distributions are matched to the primary
                                            // by index, across every building, zone and group.
                                            // Each match converts the group distribution and marks
                                            // the generation as connected.
                                            if (lEmet.Distribution_Groupe_ECS.Id_Dist_Primaire == lDistriIn.Index)
                                            {

                                                lEmetLieGenerateur = true;

                                                COMETH_Data_Generation lGeneration =
                                                    lProjet.Generation_Collection.GetElementAtIndex(lDistriIn.Id_Gen);

                                                
                                                // The primary is fetched back by its index from the
                                                // generation's ECS primaries, so for an extension it
                                                // is the input object itself that receives the
                                                // secondaries.
                                                NORBEMEX_Data_Distribution_Intergroupe_ECS lDistriInECS =
                                                    lGeneration.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(lDistriIn.Index);

                                                double lEmetEchelon;
                                                if (lZone.Usage == RT_Usage.Residentiel_collectif || lZone.Usage == RT_Usage.Maison_individuelle) // c'est un type residentiel
                                                {
                                                    lEmetEchelon = lGroupe.SHAB * lEmet.Rat_em_e;
                                                }
                                                else // type non residentiel
                                                {
                                                    lEmetEchelon = lGroupe.SURT * lEmet.Rat_em_e;
                                                }

                                                // Each attachment calls the conversion again and
                                                // builds its own object, so a group distribution
                                                // reached from two parents is converted once per
                                                // parent.
                                                COMETH_Data_Distribution_Groupe_ECS lDistrECS =
                                                    Convert_Data_Distribution_Groupe_ECS(lEmet.Distribution_Groupe_ECS, lZone.Usage, lEmetEchelon, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                lDistrECS.Id_Em = lEmet.Index;
                                                lDistrECS.Id_Gr = lGroupe.Index;

                                                lDistriInECS.Dist_Second_ECS_Collection.Add(lDistrECS);

                                                // Before the temperature check, the generators of
                                                // this generation that matter for it are sorted by
                                                // type: combustion, Joule effect and supply network.
                                                // Each list receives only generators of its own
                                                // type, so every element matches the concrete type
                                                // that its foreach below declares.
                                                bool fouEnergiChauffRelieReseau = false;
                                                bool lEmetEnergiCombustion = false;
                                                List<IRT_Data_Generateur> lListeEnergiCombustion = new List<IRT_Data_Generateur>();

                                                bool lEmetEnergiJoule = false;
                                                List<IRT_Data_Generateur> lListeEnergiJoule = new List<IRT_Data_Generateur>();

                                                bool lEmetEnergiReseauFourniture = false;
                                                List<IRT_Data_Generateur> lListeEnergiReseauFourniture = new List<IRT_Data_Generateur>();

                                                // RE2020-only part left out: micro-cogenerators (RT2012's input has no micro-cogenerator class).


                                                // récupération et Stockage des type de générateur impactant sur la température de consigne
                                                foreach (IRT_Data_Generateur lGen in lGenerationProj.Generateur_Collection)
                                                {
                                                    if (lGen is RT_Data_Generateur_Combustion)
                                                    {
                                                        lEmetEnergiCombustion = true;
                                                        lListeEnergiCombustion.Add(lGen);
                                                    }
                                                    if (lGen is RT_Data_Generateur_Effet_Joule)
                                                    {
                                                        lEmetEnergiJoule = true;
                                                        lListeEnergiJoule.Add(lGen);
                                                    }
                                                    if (lGen is RT_Data_Generateur_Reseau_Fourniture)
                                                    {
                                                        lEmetEnergiReseauFourniture = true;
                                                        lListeEnergiReseauFourniture.Add(lGen);
                                                    }
                                                }

                                                // vérification du fou
                                                if (lEmetEnergiCombustion)
                                                {
                                                    // The foreach casts each element to the combustion
                                                    // type on the way in, which the list above
                                                    // guarantees. One matching generator is enough to
                                                    // raise the flag, but the loop does not stop early.
                                                    foreach (RT_Data_Generateur_Combustion lGenCombustion in lListeEnergiCombustion)
                                                    {
                                                        // A combustion generator serves ECS when its mode 1
                                                        // is ECS or heating with ECS, or when its mode 5 is
                                                        // ECS.
                                                        if (lGenCombustion.Id_Fou_Gen_1 == RT_Id_FouGen_Mode1.ECS ||
                                                            lGenCombustion.Id_Fou_Gen_1 == RT_Id_FouGen_Mode1.Chauffage_et_ECS ||
                                                            lGenCombustion.Id_Fou_Gen_5 == E_Id_FouGen_Mode5.ECS)
                                                        {
                                                            fouEnergiChauffRelieReseau = true;
                                                        }
                                                    }
                                                }
                                                if (lEmetEnergiJoule)
                                                {
                                                    foreach (IRT_Data_Generateur lGenEffetJoule in lListeEnergiJoule)
                                                    {
                                                        // A Joule-effect generator serves ECS only when its
                                                        // Id_Fou_Gen is ECS.
                                                        if (((RT_Data_Generateur_Effet_Joule)lGenEffetJoule).Id_Fou_Gen == E_Id_FouGen_Mode10.ECS)
                                                        {
                                                            fouEnergiChauffRelieReseau = true;
                                                        }
                                                    }
                                                }

                                                if (lEmetEnergiReseauFourniture)
                                                {
                                                    foreach (RT_Data_Generateur_Reseau_Fourniture lGenReseauFourniture in lListeEnergiReseauFourniture)
                                                    {
                                                        // A supply-network generator serves ECS for ECS
                                                        // alone or for heating with ECS.
                                                        if (lGenReseauFourniture.Id_Fou_Gen == E_Id_FouGen_Mod3.ECS ||
                                                            lGenReseauFourniture.Id_Fou_Gen == E_Id_FouGen_Mod3.Chauffage_et_ECS)
                                                        {
                                                            fouEnergiChauffRelieReseau = true;
                                                        }
                                                    }
                                                }


                                                // Check de cohérence des températures
                                                if (lGenerationProj.Theta_Wm_Ecs < 53d && lGenerationProj.Generateur_Collection.Count != 0)
                                                {
                                                    // The group ECS distribution is taken to run at 53
                                                    // °C. If the generation's Theta_Wm_Ecs is below
                                                    // that, the generation has generators and at least
                                                    // one of them serves ECS, the conversion stops. With
                                                    // Theta_Wm_Ecs = 50 and a combustion generator in
                                                    // mode 1 ECS it throws; with the same generator on
                                                    // heating only it passes.
                                                    if (fouEnergiChauffRelieReseau)
                                                    {
                                                        throw new InputDataException(string.Format(
                                                            "la distribution groupe ECS (Index = {0}) a une température de distribution ( theta_2nd_e :" +
                                                            53d + "°C) superieure à la temperature de generation pour l'ECS (Theta_Wm_Ecs: " +
                                                            lGenerationProj.Theta_Wm_Ecs+ "°C).",
                                                            lEmet.Distribution_Groupe_ECS.Index), lEmet.Distribution_Groupe_ECS);
                                                    }
                                                }
                                                // The second check reads the converted generation's
                                                // Theta_Wm_ProdSto_Ecs and applies whenever the
                                                // input generation has production-storage ECS
                                                // objects, whatever the generator types. A value of
                                                // 50 with one storage object throws; with no storage
                                                // object no test is made.
                                                if (lGeneration.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs < 53d && lGenerationProj.Production_Stockage_ECS_Collection.Count != 0)
                                                {
                                                    throw new InputDataException(string.Format(
                                                        "Distribution du groupe ECS (Index = {0}) la température de distribution (theta_2nd_e: " +
                                                        53d + "°C) ne peut pas être superieure à la temperature de consigne de stockage ECS de la génération (conventionnelle: " +
                                                        lGeneration.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs + "°C).",
                                                        lEmet.Distribution_Groupe_ECS.Index), lEmet.Distribution_Groupe_ECS);
                                                }

                                            }

                                        }
                                    }
                                }
                            }

                        }

                    }

                    // Création de la Distribution primaire Chaud
                    bool lEmetLieGenerateurChaud = false;
                    // These flags serve the heating pass. lCoherenceReseauxFictifsEtDestribution
                    // is set when any heating or mixte primary is attached to this generation, and
                    // gates the heating generator checks. lDistributionTypeFictif stays true until
                    // the first attached primary, whose Type_Prim is then kept in
                    // lTypeDistributionGeneration. lThetaMaxDispDistriGeneration stays 0 unless a
                    // non-fictif primary is found.
                    bool lCoherenceReseauxFictifsEtDestribution = false;
                    bool lDistributionTypeFictif = true;
                    RT_Type_Prim lTypeDistributionGeneration = RT_Type_Prim.Reseau_Distribution_Fictif;
                    double lThetaMaxDispDistriGeneration = 0;
                    foreach (IRT_Data_Distribution_Intergroupe_Chaud lDistriIn in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                    {
                        // A heating intergroup distribution must name a generation with a positive
                        // Id_Gen; unlike ECS, there is no PCAD alternative. Id_Gen = 0 throws for
                        // native distributions and for heating extensions, with a message built
                        // for each kind.
                        if (lDistriIn.Id_Gen <= 0)
                        {
                            if (lDistriIn is RT_Data_Distribution_Intergroupe_Chaud)
                            {
                                throw new InputDataException(@"Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", lDistriIn as RT_Data_Distribution_Intergroupe_Chaud, "Id_Gen");
                            }
                            else if (lDistriIn is IData_Distribution_Intergroupe_Chaud_Extension)
                            {
                                throw new InputDataException(
                                    $"Erreur dans l'extension dynamique nommée : {lDistriIn.Name}\n" +
                                    $" Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                            }
                        }
                        if (lDistriIn.Id_Gen == lGenerationProj.Index)
                        {
                            // A heating primary sets the general connection flag, not
                            // lEmetLieGenerateurChaud, which is set only by the generator check
                            // further down.
                            lEmetLieGenerateur = true;
                            lCoherenceReseauxFictifsEtDestribution = true;
                            if (lDistributionTypeFictif)
                            {
                                // Only the first attached primary fixes the generation's network
                                // type. Every primary, the first included, is compared with it
                                // after its secondaries are attached, so the first always agrees
                                // with itself.
                                lTypeDistributionGeneration = lDistriIn.Type_Prim;
                                lDistributionTypeFictif = false;
                            }

                            if (lDistriIn is RT_Data_Distribution_Intergroupe_Chaud)
                            {
                                lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(
                                    Convert_Data_Distribution_Intergroupe_Chaud(lDistriIn as RT_Data_Distribution_Intergroupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                            }
                            else if (lDistriIn is IData_Distribution_Intergroupe_Chaud_Extension && Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeChaud().ContainsKey(lDistriIn.GetType()))
                            {
                                // A registered heating extension gets a new regulation object,
                                // replacing any it had, before it is added as is; its secondaries
                                // are then attached to that new object.
                                NORBEMEX_Data_Distribution_Intergroupe_Chaud is_chaud_extension = (lDistriIn as NORBEMEX_Data_Distribution_Intergroupe_Chaud);
                                is_chaud_extension.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();

                                lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(is_chaud_extension);
                            }

                            // Creation de la distribution secondaire Chaud
                            foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur lEmet in lGroupe.Emetteur_Collection)
                                        {
                                            // Group heating distributions are matched by
                                            // Id_Dist_1re across every building, zone and group of
                                            // the project; emitters without a heating distribution
                                            // are skipped.
                                            if (lEmet.Distribution_Groupe_Chaud != null && lEmet.Distribution_Groupe_Chaud.Id_Dist_1re == lDistriIn.Index)
                                            {
                                                // Check Cohérence des types de réseaux fictifs Primaire/Secondaire
                                                // Les types primaire/secondaire doivent être l'un ou l'autre soit Fictif
                                                // soit Distribution_Hydraulique
                                                // Mélange des deux interdit.
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif &&
                                                    lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                {
                                                    throw new InputDataException(@"La distribution de chauffage hydraulique du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Chaud.Index +
                                                        " est reliée à une distribution fictive inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");


                                                }
                                                // Primary and secondary network types are compared
                                                // across two enums. A fictif primary refuses a
                                                // hydraulic secondary, and both hydraulic primary
                                                // kinds refuse a fictif secondary; any other pairing
                                                // passes, for instance a Hydraulique_Sans_Perte
                                                // primary with a Reseau_Distribution_Hydraulique
                                                // secondary.
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique &&
                                                    lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                {
                                                    throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Chaud.Index +
                                                        " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");
                                                }
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte &&
                                                    lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                {
                                                    throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Chaud.Index +
                                                        " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");
                                                }

                                                // The primary is looked up in this generation's
                                                // heating collection by index, so secondaries go to
                                                // the object the generation holds: the conversion
                                                // for a native primary, the input object for an
                                                // extension.
                                                NORBEMEX_Data_Distribution_Intergroupe_Chaud lDistriInChaud =
                                                    lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lDistriIn.Index);

                                                // The conversion is given only the group
                                                // distribution and the sensitivity-study type; the
                                                // link back to its emitter and group comes from the
                                                // two assignments after it.
                                                COMETH_Data_Distribution_Groupe_Chaud lDistrChaud =
                                                    Convert_Data_Distribution_Groupe_Chaud(lEmet.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                lDistrChaud.Id_Em = lEmet.Index;
                                                lDistrChaud.Id_Gr = lGroupe.Index;

                                                // The secondary is added to the primary's regulation
                                                // object; the final checks later require every
                                                // heating primary to hold at least one.
                                                lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDistrChaud);

                                            }
                                        }
                                        // Emitters can also hang on the group's duct outlets. Any
                                        // emitter on an extract outlet stops the conversion at
                                        // once, before its distribution is even compared, and this
                                        // test runs again for each heating primary attached to the
                                        // generation.
                                        foreach (RT_Data_Bouche_Conduit lBouche in lGroupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur lEmet in lBouche.Emetteur_Collection)
                                            {
                                                if (lBouche.Type_Bouche_Conduit == E_Type_Bouche.Repris) {
                                                    throw new InputDataException(@"Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.", lBouche);
                                                }
                                                if (lEmet.Distribution_Groupe_Chaud != null && lEmet.Distribution_Groupe_Chaud.Id_Dist_1re == lDistriIn.Index)
                                                {
                                                    // Check Cohérence des types de réseaux fictifs Primaire/Secondaire
                                                    // Les types primaire/secondaire doivent être l'un ou l'autre soit Fictif
                                                    // soit Distribution_Hydraulique
                                                    // Mélange des deux interdit.
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif &&
                                                        lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new InputDataException(@"La distribution de chauffage hydraulique du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Chaud.Index +
                                                            " est reliée à une distribution fictive inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");


                                                    }
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique &&
                                                        lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                    {
                                                        throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Chaud.Index +
                                                            " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");
                                                    }
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte &&
                                                        lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                    {
                                                        throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Chaud.Index +
                                                            " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");
                                                    }

                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud lDistriInChaud =
                                                        lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lDistriIn.Index);

                                                    // Same conversion as for room emitters; only the
                                                    // outlet fields set after it distinguish this
                                                    // secondary.
                                                    COMETH_Data_Distribution_Groupe_Chaud lDistrChaud =
                                                        Convert_Data_Distribution_Groupe_Chaud(lEmet.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                    lDistrChaud.Id_Em = lEmet.Index;
                                                    lDistrChaud.Id_Gr = lGroupe.Index;

											        // The outlet link is recorded so that the
											        // fictif-network check can tell supply-air
											        // secondaries from room-air ones.
											        lDistrChaud.IsConnectedToBoucheConduit = true;
											        lDistrChaud.IdBoucheConduit = lBouche.Index;

                                                    lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDistrChaud);

                                                }
                                            }
                                        }
                                    }
                                }
                            }

                            // Cohérence des types des distributions intergroupes connectées à une même génération
                            if (lTypeDistributionGeneration == RT_Type_Prim.Reseau_Distribution_Fictif)
                            {
                                // The network types of all primaries on one generation must agree:
                                // if the first was fictif, all must be fictif; otherwise each must
                                // be one of the two hydraulic kinds. A first Hydraulique followed
                                // by Hydraulique_Sans_Perte passes; a first Hydraulique followed
                                // by a fictif primary throws.
                                if (lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Fictif)
                                {
                                    throw new InputDataException(@"Des distributions intergroupes de types différents sont connectées à une même génération", lGenerationProj);
                                }
                            }
                            else if (lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique
                                && lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
                            {
                                throw new InputDataException(@"Des distributions intergroupes de types différents sont connectées à une même génération", lGenerationProj);
                            }
                        }
                    }

                    // Création de la Distribution primaire Mixte
                    foreach (IRT_Data_Distribution_Intergroupe_Mixte lDistriIn in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                    {
                        // The message names the distribution as an extension; a mixte distribution
                        // must name a generation with a positive Id_Gen, and this is tested for
                        // every mixte distribution in each generation's pass.
                        if (lDistriIn.Id_Gen <= 0)
                        {
                            throw new InputDataException(
                                    $"Erreur dans l'extension dynamique nommée : {lDistriIn.Name}\n" +
                                    $" Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                        }
                        // A mixte primary attached to this generation is handled twice: here as a
                        // heating primary, and in the ECS pass further down as an ECS primary, so
                        // the same object can sit in both of the generation's collections.
                        if (lDistriIn.Id_Gen == lGenerationProj.Index)
                        {
                            lEmetLieGenerateur = true;
                            lCoherenceReseauxFictifsEtDestribution = true;
                            if (lDistributionTypeFictif)
                            {
                                lTypeDistributionGeneration = lDistriIn.Type_Prim;
                                lDistributionTypeFictif = false;
                            }

                            if (lDistriIn is IData_Distribution_Intergroupe_Mixte_Extension && Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(lDistriIn.GetType()))
                            {
                                // Only a registered mixte extension is added, through its heating
                                // interface, after it receives a new heating regulation object
                                // that replaces any it had.
                                NORBEMEX_Data_Distribution_Intergroupe_Chaud is_mixte_extension = (lDistriIn as NORBEMEX_Data_Distribution_Intergroupe_Chaud);
                                is_mixte_extension.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();

                                lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(is_mixte_extension);
                            }

                            // Creation de la distribution secondaire Chaud
                            foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur lEmet in lGroupe.Emetteur_Collection)
                                        {
                                            if (lEmet.Distribution_Groupe_Chaud != null && lEmet.Distribution_Groupe_Chaud.Id_Dist_1re == lDistriIn.Index)
                                            {
                                                // Check Cohérence des types de réseaux fictifs Primaire/Secondaire
                                                // Les types primaire/secondaire doivent être l'un ou l'autre soit Fictif
                                                // soit Distribution_Hydraulique
                                                // Mélange des deux interdit.
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif &&
                                                    lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                {
                                                    throw new InputDataException(@"La distribution de chauffage hydraulique du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Chaud.Index +
                                                        " est reliée à une distribution fictive inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");


                                                }
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique &&
                                                    lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                {
                                                    throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Chaud.Index +
                                                        " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");
                                                }
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte &&
                                                    lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                {
                                                    throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Chaud.Index +
                                                        " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");
                                                }

                                                NORBEMEX_Data_Distribution_Intergroupe_Chaud lDistriInChaud =
                                                    lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lDistriIn.Index);

                                                COMETH_Data_Distribution_Groupe_Chaud lDistrChaud =
                                                    Convert_Data_Distribution_Groupe_Chaud(lEmet.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                lDistrChaud.Id_Em = lEmet.Index;
                                                lDistrChaud.Id_Gr = lGroupe.Index;

                                                lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDistrChaud);

                                            }
                                        }
                                        // Outlet emitters under a mixte primary follow the same
                                        // rules as under a heating primary, including the refusal
                                        // of any emitter on an extract outlet.
                                        foreach (RT_Data_Bouche_Conduit lBouche in lGroupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur lEmet in lBouche.Emetteur_Collection)
                                            {
                                                if (lBouche.Type_Bouche_Conduit == E_Type_Bouche.Repris) {
                                                    throw new InputDataException(@"Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.", lBouche);
                                                }
                                                if (lEmet.Distribution_Groupe_Chaud != null && lEmet.Distribution_Groupe_Chaud.Id_Dist_1re == lDistriIn.Index)
                                                {
                                                    // Check Cohérence des types de réseaux fictifs Primaire/Secondaire
                                                    // Les types primaire/secondaire doivent être l'un ou l'autre soit Fictif
                                                    // soit Distribution_Hydraulique
                                                    // Mélange des deux interdit.
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif &&
                                                        lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new InputDataException(@"La distribution de chauffage hydraulique du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Chaud.Index +
                                                            " est reliée à une distribution fictive inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");


                                                    }
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique &&
                                                        lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                    {
                                                        throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Chaud.Index +
                                                            " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");
                                                    }
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte &&
                                                        lEmet.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                    {
                                                        throw new InputDataException(@"La distribution de chauffage fictive  du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Chaud.Index +
                                                            " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");
                                                    }

                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud lDistriInChaud =
                                                        lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lDistriIn.Index);

                                                    COMETH_Data_Distribution_Groupe_Chaud lDistrChaud =
                                                        Convert_Data_Distribution_Groupe_Chaud(lEmet.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                    lDistrChaud.Id_Em = lEmet.Index;
                                                    lDistrChaud.Id_Gr = lGroupe.Index;

                                                    lDistrChaud.IsConnectedToBoucheConduit = true;
                                                    lDistrChaud.IdBoucheConduit = lBouche.Index;

                                                    lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lDistrChaud);

                                                }
                                            }
                                        }
                                        // For each heating primary of the generation, native ones
                                        // included, all fictif secondaries must agree on whether
                                        // they hang on a duct outlet. lSoufflage holds the
                                        // previous fictif secondary's value, and hydraulic
                                        // secondaries are ignored. Flags true then false throw;
                                        // true, hydraulic, true pass. The check runs again for
                                        // every group visited.
                                        foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud lDistriInChaud in lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                                        {
                                            bool? lSoufflage = null;
                                            for (int i = 0; i < lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count; i++) {
                                                if (lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif) {
                                                    if (lSoufflage != null) {
                                                        if (lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].IsConnectedToBoucheConduit != lSoufflage) {
                                                            throw new InputDataException(@"Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                        }
                                                    }
                                                    // lSoufflage is overwritten with each fictif
                                                    // secondary's flag; since any mismatch throws,
                                                    // comparing with the previous one amounts to
                                                    // comparing with the first.
                                                    lSoufflage = lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].IsConnectedToBoucheConduit;
                                                }
                                            }
                                        }
                                    }
                                }
                            }

                            // Cohérence des types des distributions intergroupes connectées à une même génération
                            if (lTypeDistributionGeneration == RT_Type_Prim.Reseau_Distribution_Fictif)
                            {
                                // Same network-type rule as for heating primaries, applied to
                                // mixte primaries; here the exception carries no input object.
                                if (lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Fictif)
                                {
                                    throw new InputDataException(@"Des distributions intergroupes de types différents sont connectées à une même génération");
                                }
                            }
                            else if (lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique
                                && lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
                            {
                                throw new InputDataException(@"Des distributions intergroupes de types différents sont connectées à une même génération");
                            }
                        }
                    }
                    // Marqueur de source d'orientation d'eau associée à un réseau de distrib/emission conventionel pour contrôle de cohérence
                    // vis à vis des types de géneration et des types de réseaux
                    bool lCoherenceReseauxBoucleSolaireEtDestribution = false;
                    // A water-loop upstream source exempts fictif networks from the rule that
                    // their generators must deliver to air, for heating and for cooling alike. The
                    // first such source is enough: with sources [air, water loop], the flag is set
                    // at the second and the loop stops.
                    foreach (IRT_Data_Source_Amont lSource in lGenerationProj.Source_Amont_Collection)
                    {
                        if (lSource.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau)
                        {
                            lCoherenceReseauxBoucleSolaireEtDestribution = true;
                            break;
                        }
                    }

                    // Distribution de chauffage pour cohérence Primaire/Génération Type fictif
                    if (lCoherenceReseauxFictifsEtDestribution)
                    {
                        // Connexion du relevant générateur de chaleur de la génération courant
                        // à une distribution primaire.
                        // Une génération peut se voir être connectée à une distribution à la fois sur l'ECS et le Chauffage, ET ce
                        // indépendamment de chaque production de chauffage ou d'ECS !
                        foreach (NORBEMEX_Data_Generateur lCOMETH_Gen in lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            // Generators working on heating (alone, with ECS, with cooling, or
                            // with both) mark the generation as a heating source. Under a fictive network
                            // without a water loop source they must deliver to air. Under a
                            // hydraulic network they must not, except electric generators and
                            // stoves or inserts.
                            if (lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                            {
                                // The generators are read from the last generation of the project
                                // collection, the one just converted; only direct generators whose
                                // mode includes heating reach this branch.
                                lEmetLieGenerateurChaud = true;

                                // Check Cohérence vis à vis des types de réseaux fictifs
                                if (lTypeDistributionGeneration == RT_Type_Prim.Reseau_Distribution_Fictif && !lCoherenceReseauxBoucleSolaireEtDestribution)
                                {
                                    if (lCOMETH_Gen.Id_Fl_Aval != E_Id_Fluide.Air)
                                    {
                                        throw new InputDataException(@"Une distribution intergroupe de chauffage fictive doit être connectée à un générateur de chauffage fictif");
                                    }
                                }
                                else if (lTypeDistributionGeneration == RT_Type_Prim.Reseau_Distribution_Hydraulique
                                    || lTypeDistributionGeneration == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
                                {
                                    // les générateurs électriques et les poêles/inserts sur air restent admis sur un réseau hydraulique
                                    if (lCOMETH_Gen.Id_Fl_Aval == E_Id_Fluide.Air && !(lCOMETH_Gen is COMETH_Data_Generateur_Electrique) && !(lCOMETH_Gen is COMETH_Data_Generateur_Poele_Insert))
                                    {
                                        // Electric generators and stoves or inserts are exempted
                                        // through their converted COMETH types, tested with is; an
                                        // air-delivering generator of any other type on a
                                        // hydraulic primary throws.
                                        throw new InputDataException(@"Une distribution intergroupe de chauffage hydraulique doit être connectée à un générateur de chauffage hydraulique");
                                    }
                                }
                            }
                            // Les ballons ne sont pas des générateurs : on vérifie le fonctionnement
                            // des générateurs qui leur sont assemblés
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                // Ballon assemblies are judged by the generators of their
                                // exchangers: index 0 for single-base and instantaneous-backup
                                // assemblies, and indexes 0 and 1 for base-and-backup and
                                // backup-tank assemblies, which therefore need two exchangers.
                                // Heating with cooling but without ECS is not among the values
                                // tested for assemblies, unlike for direct generators.
                                RT_Types_Fonctionnements_Generateur lEmetEnergCh =
                                    ((COMETH_Data_Assemblage_Ballon_BaseSeule)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                   lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                   lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                                {
                                    // Assemblies only raise the heating flag; none of the fluid
                                    // tests applied to direct generators above are run on them.
                                    lEmetLieGenerateurChaud = true;
                                }
                            }
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergChBase =
                                     ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;

                                RT_Types_Fonctionnements_Generateur lEmetEnergChAppoint =
                                    ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergChBase == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                   lEmetEnergChBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                   lEmetEnergChBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                   lEmetEnergChAppoint == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                   lEmetEnergChAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                   lEmetEnergChAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                                {
                                    lEmetLieGenerateurChaud = true;
                                }
                            }
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergChBase =
                                    ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lEmetEnergChAppoint =
                                    ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergChBase == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                   lEmetEnergChBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                   lEmetEnergChBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                   lEmetEnergChAppoint == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                   lEmetEnergChAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                   lEmetEnergChAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                                {
                                    lEmetLieGenerateurChaud = true;
                                }
                            }
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergCh =
                                    ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage ||
                                   lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                   lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                                {
                                    lEmetLieGenerateurChaud = true;
                                }
                            }

                            else if (lCOMETH_Gen is IData_Production_Stockage_Extension)
                            {
                                // Production-storage extensions are read through
                                // NORBEMEX_Data_Assemblage_Ballon, which they are expected to
                                // implement. Among their generators, only combined heating and ECS
                                // counts as a heating source.
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETHBallon in (lCOMETH_Gen as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    // The break leaves after the first matching exchanger, since
                                    // one is enough to mark the generation as a heating source.
                                    if (lCOMETHBallon.IGenerateur_ECS.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                                    {
                                        lEmetLieGenerateurChaud = true;
                                        break;
                                    }
                                }
                            }
                        }

                        // With no heating source found, the conversion stops only if the project
                        // holds at least one heating intergroup distribution, so a generation
                        // reached by mixte primaries alone passes this test.
                        if (!lEmetLieGenerateurChaud)
                        {
                            if (a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection.Count != 0)
                            {
                                throw new InputDataException(@"Une distribution intergroupe de chauffage est présente sans être connectée à une génération de chauffage");
                            }
                        }
                    }

                    // Température maximale des distributions primaires de chaud et cohérence avec les générateurs
                    if (lCoherenceReseauxFictifsEtDestribution)
                    {
                        // The maximum distribution temperature is computed only when the
                        // generation's last heating primary is not fictif; the types were checked
                        // to agree above, so the last one stands for all. Native primaries are
                        // tested through the COMETH type, extensions through the input interface.
                        // A fictif network leaves the value at 0.
                        if (lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count != 0)
                        {
                            // Si la génération emet sur un réseau primaire Boucle, on prends ses températures de depart
                            if (lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[
                                lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is COMETH_Data_Distribution_Intergroupe_Chaud) {
                                if ( (lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[
                                    lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1]
                                    as COMETH_Data_Distribution_Intergroupe_Chaud).Type_Prim != RT_Type_2nd.Reseau_Distribution_Fictif)
                                {
                                    // The maximum is taken over the whole heating primary
                                    // collection of this generation, not only over the last
                                    // element used to choose the case.
                                    lThetaMaxDispDistriGeneration = this.Calcul_Theta_Max_Distribution_Primaire_Ch(
                                        lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                                }
                            }
                            else if(lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[
                                lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is IData_Distribution_Intergroupe_Chaud_Extension)
                            {
                                if ((lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[
                                    lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1]
                                    as IRT_Data_Distribution_Intergroupe_Chaud).Type_Prim != RT_Type_Prim.Reseau_Distribution_Fictif)
                                {
                                    lThetaMaxDispDistriGeneration = this.Calcul_Theta_Max_Distribution_Primaire_Ch(
                                        lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                                }
                            }

                            foreach (NORBEMEX_Data_Generateur lCOMETH_Gen in lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                // Only direct generators working on heating are checked here. Each
                                // is cast to IData_Service_Chauffage to read its maximum
                                // temperature, so every such generator must implement that
                                // interface.
                                if (lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS
                                    || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                                    || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                                {
                                    double lgen_theta_max = ((IData_Service_Chauffage)lCOMETH_Gen).Theta_max_av_IGen;
                                    // With constant mean temperature and a non-air generator, the
                                    // chain generator maximum ≥ Theta_Wm_Ch ≥ distribution maximum
                                    // must hold. Generator maximum 80 and Theta_Wm_Ch 70 pass the
                                    // first test; a distribution maximum of 75 then throws, while
                                    // 60 passes. A generator maximum of 65 throws at once.
                                    if (lGenerationProj.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante && lCOMETH_Gen.Id_Fl_Aval != E_Id_Fluide.Air)
                                    {
                                        if (lgen_theta_max < lGenerationProj.Theta_Wm_Ch)
                                        {
                                            throw new InputDataException("Chauffage: Plage de fonctionnement de la génération incohérente avec celles des générateurs", lGenerationProj, "Theta_Wm_Ch");
                                        }
                                        // When every heating primary is fictif the distribution
                                        // maximum is 0, so the second test passes for any
                                        // non-negative Theta_Wm_Ch.
                                        double ltheta_max_dist = lThetaMaxDispDistriGeneration;

                                        // Cohérence en chaud des distribution Primaires Conventionnelles
                                        // lorsque la génération est conventionnelle et que l'on trouve
                                        // au moins une distribution primaire de chaud hydraulique
                                        if (lGenerationProj.Theta_Wm_Ch < ltheta_max_dist)
                                        {
                                            throw new InputDataException("Chauffage: Plage de fonctionnement des distributions incohérente avec celle de la génération", lGenerationProj, "Theta_Wm_Ch");
                                        }
                                    }

                                    // When the generation follows its distribution network, the
                                    // generator maximum must reach the distribution maximum: 70
                                    // against 75 throws. With fictif primaries only, the maximum
                                    // is 0 and any non-negative generator maximum passes.
                                    if (lGenerationProj.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution
                                        && lCOMETH_Gen.Id_Fl_Aval != E_Id_Fluide.Air)
                                    {
                                        if (lgen_theta_max < lThetaMaxDispDistriGeneration)
                                        {
                                            throw new InputDataException("Chauffage: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution : Theta_Max_Gen=" +
                                                lgen_theta_max.ToString() + "°C < Theta_Dep_Dim_Ch=" + lThetaMaxDispDistriGeneration.ToString() + "°C");
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Création de la Distribution primaire ECS
                    foreach (IRT_Data_Distribution_Intergroupe_Mixte lDistriIn in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                    {
                        // Mixte distributions are walked again, now as ECS primaries; here a PCAD
                        // index is accepted in place of a generation.
                        if (lDistriIn.Id_Gen <= 0 && lDistriIn.Id_PCAD <= 0)
                        {
                            throw new InputDataException(
                                    $"Erreur dans l'extension dynamique nommée : {lDistriIn.Name}\n" +
                                    $" Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                        }
                        // An attached mixte primary sets lEmetLieDistriPrimaire, so the ECS
                        // generator check below also runs for it.
                        if (lDistriIn.Id_Gen == lGenerationProj.Index)
                        {
                            lEmetLieDistriPrimaire = true;

                            if (lDistriIn is IData_Distribution_Intergroupe_Mixte_Extension && Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(lDistriIn.GetType()))
                            {
                                (lDistriIn as NORBEMEX_Data_Distribution_Intergroupe_ECS).Dist_Second_ECS_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                // The registered mixte extension gets an empty ECS secondary
                                // collection and joins the generation's ECS primaries, the same
                                // object already added to its heating primaries.
                                lProjet.Generation_Collection.GetElementAtIndex(lDistriIn.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add((lDistriIn as NORBEMEX_Data_Distribution_Intergroupe_ECS));
                            }


                            // Creation de la distribution secondaire
                            foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur_ECS lEmet in lGroupe.Emetteur_ECS_Collection)
                                        {
                                            // ECS secondaries are attached to the mixte primary
                                            // with the same area scaling as for native ECS
                                            // primaries, but without the 53 °C temperature checks.
                                            if (lEmet.Distribution_Groupe_ECS.Id_Dist_Primaire == lDistriIn.Index)
                                            {

                                                lEmetLieGenerateur = true;
                                                
                                                // The primary is found through the generation under
                                                // Id_Gen, then by its own index among that
                                                // generation's ECS primaries.
                                                NORBEMEX_Data_Distribution_Intergroupe_ECS lDistriInECS =
                                                    lProjet.Generation_Collection.GetElementAtIndex(lDistriIn.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(lDistriIn.Index);

                                                double lEmetEchelon;
                                                if (lZone.Usage == RT_Usage.Residentiel_collectif || lZone.Usage == RT_Usage.Maison_individuelle) // c'est un type residentiel
                                                {
                                                    lEmetEchelon = lGroupe.SHAB * lEmet.Rat_em_e;
                                                }
                                                else // type non residentiel
                                                {
                                                    lEmetEchelon = lGroupe.SURT * lEmet.Rat_em_e;
                                                }

                                                COMETH_Data_Distribution_Groupe_ECS lDistrECS =
                                                    Convert_Data_Distribution_Groupe_ECS(lEmet.Distribution_Groupe_ECS, lZone.Usage, lEmetEchelon, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                lDistrECS.Id_Em = lEmet.Index;
                                                lDistrECS.Id_Gr = lGroupe.Index;

                                                // Secondaries reach the mixte primary through its
                                                // ECS interface, on the same object whose heating
                                                // regulation received heating secondaries in the
                                                // pass above.
                                                lDistriInECS.Dist_Second_ECS_Collection.Add(lDistrECS);                                               

                                            }

                                        }
                                    }
                                }
                            }

                        }

                    }

                    //Check de cohérence pour si le générateur est connecté à une distribution générateur aux bonnes températures
                    if (lEmetLieDistriPrimaire)
                    {
                        // A direct generator counts as an ECS source only for ECS or heating with
                        // ECS, and must then deliver to a fluid other than air. Assemblies count
                        // when an exchanger generator works in any of the four modes that include
                        // ECS.
                        foreach (NORBEMEX_Data_Generateur lCOMETH_Gen in lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            if (lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                            {
                                lEmetLieEcs = true;

                                // Example: a direct generator in mode ECS whose downstream fluid
                                // is air throws, even when another generator of the same
                                // generation serves ECS on water.
                                if (lCOMETH_Gen.Id_Fl_Aval == E_Id_Fluide.Air)
                                {
                                    throw new InputDataException(@"Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                                }
                            }
                            // Les ballons ne sont pas des générateurs : on vérifie le fonctionnement
                            // des générateurs qui leur sont assemblés
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergCh =
                                    ((COMETH_Data_Assemblage_Ballon_BaseSeule)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;

                                // For assemblies, all four values containing ECS count, including
                                // the two with cooling that the direct-generator test does not
                                // list.
                                if (lEmetEnergCh == RT_Types_Fonctionnements_Generateur.ECS ||
                                    lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                    lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                    lEmetEnergCh == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                                {
                                    lEmetLieEcs = true;
                                }
                            }
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergECSBase =
                                     ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lEmetEnergECSAppoint =
                                    ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.ECS ||
                                    lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                    lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                    lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                                {
                                    lEmetLieEcs = true;
                                }
                            }
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergECSBase =
                                     ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lEmetEnergECSAppoint =
                                    ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.ECS ||
                                    lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                    lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                    lEmetEnergECSBase == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                    lEmetEnergECSAppoint == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                                {
                                    lEmetLieEcs = true;
                                }
                            }
                            else if (lCOMETH_Gen is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                RT_Types_Fonctionnements_Generateur lEmetEnergECS =
                                     ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lCOMETH_Gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;

                                if (lEmetEnergECS == RT_Types_Fonctionnements_Generateur.ECS ||
                                    lEmetEnergECS == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS ||
                                    lEmetEnergECS == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS ||
                                    lEmetEnergECS == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                                {
                                    lEmetLieEcs = true;
                                }
                            }

                        }

                        // With no ECS source found, the conversion stops only if the generation
                        // actually holds ECS primaries; a generation whose only match was an
                        // unregistered extension holds none and passes.
                        if (!lEmetLieEcs)
                        {
                            if (lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Count != 0)
                            {
                                throw new InputDataException(@"Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                            }
                        }
                    }

                    // Distribution de froid pour cohérence Primaire/Génération Type fictif
                    Boolean lEmetEnFroid = false;
                    // Cooling counterparts of the heating flags.
                    // lThetaMaxDispDistriGenerationFroid starts at 100 and keeps that value when
                    // every cooling primary is fictif, so a generator minimum up to 100 then
                    // passes the distribution test.
                    Boolean lEmetLieGenerateurFroid = false;
                    Boolean lDistributionTypeFictifFroid = true;
                    RT_Type_Prim lTypeDistributionGenerationFroid = RT_Type_Prim.Reseau_Distribution_Fictif;
                    double lThetaMaxDispDistriGenerationFroid = 100;
                    foreach (RT_Data_Distribution_Intergroupe_Froid lDistriIn in a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                    {
                        // Every native cooling intergroup distribution needs a positive Id_Gen;
                        // the check repeats in each generation's pass.
                        if (lDistriIn.Id_Gen <= 0)
                        {
                            throw new InputDataException(@"Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", lDistriIn, "Id_Gen");
                        }
                        if (lDistriIn.Id_Gen == lGenerationProj.Index)
                        {
                            // lEmetEnFroid enables the cooling generator checks after this loop;
                            // lEmetLieGenerateur marks the generation as connected.
                            lEmetEnFroid = true;
                            lEmetLieGenerateur = true;
                            // Marqueur de réseau de distribution conduit conventionnel pour contrôle de cohérence
                            // vis à vis des types de réseaux fictifs
                            if (lDistributionTypeFictifFroid)
                            {
                                lTypeDistributionGenerationFroid = lDistriIn.Type_Prim;
                                lDistributionTypeFictifFroid = false;
                            }

                            // Native cooling primaries are converted and added straight to the
                            // converted generation; cooling has no extension branch.
                            lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Add(Convert_Data_Distribution_Intergroupe_Froid(lDistriIn, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                            // Creation de la distribution secondaire Froid
                            foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lGroupe in lZone.Groupe_Collection)
                                    {
                                        // Every group visited here gets a dictionary entry set to
                                        // false on first sight, keyed by the group object; it
                                        // turns true when any of its emitters is attached to a
                                        // cooling primary. The entries feed the climatised-group
                                        // check at the end.
                                        if (!lDictIdGroupeConnecteDistFroid.ContainsKey(lGroupe))
                                        {
                                            lDictIdGroupeConnecteDistFroid.Add(lGroupe, false);
                                        }
                                        foreach (RT_Data_Emetteur lEmet in lGroupe.Emetteur_Collection)
                                        {
                                            if (lEmet.Distribution_Groupe_Froid != null && lEmet.Distribution_Groupe_Froid.Id_Dist_1re == lDistriIn.Index)
                                            {
                                                // Here the primary is fetched and the secondary
                                                // converted before the type tests, so that
                                                // conversion is discarded if a test throws.
                                                COMETH_Data_Distribution_Intergroupe_Froid lDistriInFroid =
                                                    lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(lDistriIn.Index);

                                                COMETH_Data_Distribution_Groupe_Froid lDistrFroid =
                                                    Convert_Data_Distribution_Groupe_Froid(lEmet.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                // Check Cohérence des types de réseaux fictifs Primaire/Secondaire
                                                // Les types primaire/secondaire doivent être l'un ou l'autre soit Fictif
                                                // soit Distribution_Hydraulique
                                                // Mélange des deux interdit.
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif &&
                                                    lEmet.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                {
                                                    throw new InputDataException(@"La distribution de refroidissement hydraulique du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Froid.Index +
                                                        " est reliée à une distribution fictive inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");


                                                }
                                                // Same type-pair rule as for heating secondaries,
                                                // applied to cooling, with its own messages.
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique &&
                                                    lEmet.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                {
                                                    throw new InputDataException(@"La distribution de refroidissement fictive  du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Froid.Index +
                                                        " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");
                                                }
                                                if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte &&
                                                    lEmet.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                {
                                                    throw new InputDataException(@"La distribution de refroidissement fictive  du groupe d'Index " +
                                                        lEmet.Distribution_Groupe_Froid.Index +
                                                        " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                        lDistriIn.Index + @". Les deux doivent être du même type.");
                                                }
                                                // Index bookkeeping matches heating; the group is
                                                // then marked as served with cooling.
                                                lDistrFroid.Id_Em = lEmet.Index;
                                                lDistrFroid.Id_Gr = lGroupe.Index;

                                                // Cooling secondaries hang on the primary's
                                                // Ges_Reg_Primaire_Froid, read from the COMETH
                                                // cooling type directly.
                                                lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(lDistrFroid);

                                                // Savoir si le groupe est relié à un réseau de distribution de froid
                                                lDictIdGroupeConnecteDistFroid[lGroupe] = true;

                                            }
                                        }
                                        // Emitters on duct outlets are attached the same way and
                                        // flagged with their outlet; unlike the heating pass, no
                                        // test on extract outlets is made here.
                                        foreach (RT_Data_Bouche_Conduit lBouche in lGroupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur lEmet in lBouche.Emetteur_Collection)
                                            {
                                                // Outlet emitters naming this cooling primary get
                                                // the same type tests and are marked as on supply
                                                // air; these are the secondaries the supply-air rule
                                                // below compares.
                                                if (lEmet.Distribution_Groupe_Froid != null && lEmet.Distribution_Groupe_Froid.Id_Dist_1re == lDistriIn.Index)
                                                {
                                                    // Check Cohérence des types de réseaux fictifs Primaire/Secondaire
                                                    // Les types primaire/secondaire doivent être l'un ou l'autre soit Fictif
                                                    // soit Distribution_Hydraulique
                                                    // Mélange des deux interdit.
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif &&
                                                        lEmet.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new InputDataException(@"La distribution de refroidissement hydraulique du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Froid.Index +
                                                            " est reliée à une distribution fictive inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");


                                                    }
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique &&
                                                        lEmet.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                    {
                                                        throw new InputDataException(@"La distribution de refroidissement fictive  du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Froid.Index +
                                                            " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");
                                                    }
                                                    if (lDistriIn.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte &&
                                                        lEmet.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Fictif)
                                                    {
                                                        throw new InputDataException(@"La distribution de refroidissement fictive  du groupe d'Index " +
                                                            lEmet.Distribution_Groupe_Froid.Index +
                                                            " est reliée à une distribution hydraulique inter-groupes d'Index " +
                                                            lDistriIn.Index + @". Les deux doivent être du même type.");
                                                    }

                                                    COMETH_Data_Distribution_Intergroupe_Froid lDistriInFroid =
                                                        lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(lDistriIn.Index);

                                                    COMETH_Data_Distribution_Groupe_Froid lDistrFroid =
                                                        Convert_Data_Distribution_Groupe_Froid(lEmet.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                    lDistrFroid.Id_Em = lEmet.Index;
                                                    lDistrFroid.Id_Gr = lGroupe.Index;

                                                    lDistrFroid.IsConnectedToBoucheConduit = true;
                                                    lDistrFroid.IdBoucheConduit = lBouche.Index;

                                                    lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(lDistrFroid);

                                                    // Savoir si le groupe est relié à un réseau de distribution de froid
                                                    lDictIdGroupeConnecteDistFroid[lGroupe] = true;
                                                }
                                            }
                                        }
                                        // Same supply-air rule as for heating, applied to every
                                        // cooling primary of the generation: among fictif
                                        // secondaries, all must agree on
                                        // IsConnectedToBoucheConduit.
                                        foreach (COMETH.COMETH_Data_Distribution_Intergroupe_Froid lDistriInFroid in
                                            lGenerationProjet.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                                        {
                                            bool? lSoufflage = null;
                                            for (int i = 0; i < lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count; i++) {
                                                if (lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[i].Type_2nd == RT_Type_2nd.Reseau_Distribution_Fictif) {
                                                    if (lSoufflage != null) {
                                                        if (lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[i].IsConnectedToBoucheConduit != lSoufflage) {
                                                            throw new InputDataException(@"Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                        }
                                                    }
                                                    lSoufflage = lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[i].IsConnectedToBoucheConduit;
                                                }
                                            }
                                        }

                                    }
                                }
                            }

                            // Cohérence des types des distributions intergroupes connectées à une même génération
                            if (lTypeDistributionGenerationFroid == RT_Type_Prim.Reseau_Distribution_Fictif)
                            {
                                // Same type-agreement rule as for heating primaries, on the
                                // cooling network type kept from the first attached cooling
                                // primary.
                                if (lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Fictif)
                                {
                                    throw new InputDataException(@"Des distributions intergroupes de types différents sont connectées à une même génération");
                                }
                            }
                            else if (lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique
                                && lDistriIn.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
                            {
                                throw new InputDataException(@"Des distributions intergroupes de types différents sont connectées à une même génération");
                            }
                        }
                    }

                    //  Check de cohérence pour si générateur connecté à une distribution générateur aux bonnes températures
                    if (lEmetEnFroid)
                    {

                        // The cooling checks work on a flat list. An assembly contributes each of
                        // its exchanger generators; any other element appends the whole generator
                        // collection again. With [G1, G2, Ballon(B1, B2)] the list becomes G1, G2,
                        // Ballon, G1, G2, Ballon, B1, B2, so direct generators may appear more
                        // than once, each copy checked alike.
                        List<NORBEMEX_Data_Generateur> lListeSecondaireGenerateur = new List<NORBEMEX_Data_Generateur>();
                        foreach (NORBEMEX_Data_Generateur lIgenerateur in lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {

                            if (lIgenerateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                // Every exchanger of the assembly contributes its generator, not
                                // only the first one or two as in the heating and ECS checks.
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Ballon in ((COMETH_Data_Assemblage_Ballon_BaseSeule)lIgenerateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    lListeSecondaireGenerateur.Add(lCOMETH_Ballon.IGenerateur_ECS);
                                }
                            }
                            else if (lIgenerateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {

                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Ballon in ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lIgenerateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    lListeSecondaireGenerateur.Add(lCOMETH_Ballon.IGenerateur_ECS);
                                }
                            }
                            else if (lIgenerateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Ballon in ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lIgenerateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    lListeSecondaireGenerateur.Add(lCOMETH_Ballon.IGenerateur_ECS);
                                }
                            }
                            else if (lIgenerateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lCOMETH_Ballon in ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lIgenerateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    lListeSecondaireGenerateur.Add(lCOMETH_Ballon.IGenerateur_ECS);
                                }
                            }
                            else {
                                lListeSecondaireGenerateur.AddRange(
                                    lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection);
                            }
                        }
                        
                        foreach (NORBEMEX_Data_Generateur lCOMETH_Gen in lListeSecondaireGenerateur)
                        {
                            if (lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                                || lCOMETH_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                            {
                                lEmetLieGenerateurFroid = true;
                                // A fictif cooling network without a water-loop source requires
                                // air delivery; a hydraulic one forbids it, with no generator type
                                // exempted, unlike heating.
                                if (lTypeDistributionGenerationFroid == RT_Type_Prim.Reseau_Distribution_Fictif && !lCoherenceReseauxBoucleSolaireEtDestribution)
                                {
                                    if (lCOMETH_Gen.Id_Fl_Aval != E_Id_Fluide.Air)
                                    {
                                        // Example: a fictif cooling primary, no water-loop source,
                                        // and a cooling generator delivering to water throws.
                                        throw new InputDataException(@"Une distribution intergroupe de refroidissement fictive doit être connectée à un générateur de refroidissement non hydraulique");
                                    }
                                }
                                else if (lTypeDistributionGenerationFroid == RT_Type_Prim.Reseau_Distribution_Hydraulique
                                    || lTypeDistributionGenerationFroid == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
                                {
                                    if (lCOMETH_Gen.Id_Fl_Aval == E_Id_Fluide.Air)
                                    {
                                        throw new InputDataException(@"Une distribution intergroupe de refroidissement hydraulique doit être connectée à un générateur de refroidissement hydraulique");
                                    }
                                }
                            }
                        }

                        if (!lEmetLieGenerateurFroid)
                        {
                            if (a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection.Count != 0)
                            {
                                // This block runs only when the generation has a cooling primary,
                                // so the project count is at least one and a missing cooling
                                // source always throws here.
                                throw new InputDataException(@"Une distribution intergroupe de refroidissement doit être connectée à un générateur de refroidissement");
                            }
                        }

                        // The distribution value comes from
                        // Calcul_Theta_Max_Distribution_Primaire_Fr only when the last cooling
                        // primary is not fictif; otherwise the starting 100 stays.
                        if (lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count != 0)
                        {
                            if (lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].
                                Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection[lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count - 1].Type_Prim
                                != RT_Type_2nd.Reseau_Distribution_Fictif)
                            {
                                lThetaMaxDispDistriGenerationFroid = this.Calcul_Theta_Max_Distribution_Primaire_Fr(lProjet.Generation_Collection[lProjet.Generation_Collection.Count - 1].
                                    Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection);
                            }

                            // The temperature tests walk the same flattened list, so exchanger
                            // generators of assemblies are checked like direct ones.
                            foreach (NORBEMEX_Data_Generateur lIgenerateur in lListeSecondaireGenerateur)
                            {
                                if (lIgenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement
                                    || lIgenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement
                                    || lIgenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS
                                    || lIgenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                                {
                                    // Each cooling generator is cast to
                                    // IData_Service_Refroidissement to read its minimum
                                    // temperature, so it must implement that interface.
                                    double lgen_theta_min = ((IData_Service_Refroidissement)lIgenerateur).Theta_min_av_IGen;
                                    // conventionels seulement                             
                                    if (lGenerationProj.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Constante && lIgenerateur.Id_Fl_Aval != E_Id_Fluide.Air)
                                    {
                                        // With constant mean temperature, generator minimum ≤
                                        // Theta_Wm_Fr ≤ distribution value must hold. Minimum 5,
                                        // Theta_Wm_Fr 7 and distribution value 12 pass;
                                        // Theta_Wm_Fr 14 throws at the second test; a minimum of 9
                                        // throws at the first.
                                        double lTempGen_Fr = lGenerationProj.Theta_Wm_Fr;
                                        if (lgen_theta_min > lTempGen_Fr)
                                        {
                                            throw new InputDataException(@"Refroidissement: plage de fonctionnement de la génération incompatible avec celle des générateurs", lGenerationProj, "Theta_Wm_Fr");
                                        }
                                        double ltheta_min_dist = lThetaMaxDispDistriGenerationFroid;

                                        if (lTempGen_Fr > ltheta_min_dist)
                                        {
                                            throw new InputDataException(@"Refroidissement: plage de fonctionnement des distributions incohérente avec celle de la génération", lGenerationProj, "Theta_Wm_Fr");
                                        }
                                    }

                                    // conventionels seulement                             
                                    if (lGenerationProj.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Reseau_Distribution && lIgenerateur.Id_Fl_Aval != E_Id_Fluide.Air)
                                    {
                                        // When following the network, the generator minimum must
                                        // not exceed the distribution value: 8 against 6 throws,
                                        // and with fictif primaries only the bound is 100.
                                        if (lgen_theta_min > lThetaMaxDispDistriGenerationFroid)
                                        {
                                            throw new InputDataException(@"Refroidissement: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution: Theta_Min_Gen=" +
                                                lgen_theta_min.ToString() + "°C > Theta_Dep_Dim_Fr=" + lThetaMaxDispDistriGenerationFroid.ToString() + "°C");
                                        }
                                    }
                                }
                            }
                        }


                    }
                    // Raccordement des distributions de CTA à la génération et repérage des groupes
                    // alimentés en froid par la ventilation
                    foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                    {
                        // Air-handler distributions are walked in each generation's pass, so every
                        // ventilation's checks repeat once per generation. Extension ventilations
                        // are skipped, and only native RT_Data_Ventilation_Mecanique objects are
                        // converted.
                        foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                        {
                            foreach (IRT_Data_Ventilation_Mecanique lVentiBis in lZone.Ventilation_Mecanique_Collection)
                            {
                                if (!(lVentiBis is IData_Ventilation_Mecanique_Extension))
                                {
                                    // The two flags classify the ventilation once; they drive both
                                    // the heating and the cooling air-handler branches below.
                                    Boolean lRefroidissement = false;
                                    Boolean lVentilationDAC = false;

                                    // CTA_DAC and VMC_Double_Flux count as DAC and CTA_DAV as a
                                    // cooling air handler; any other ventilation type may carry
                                    // neither a heating nor a cooling air-handler distribution.
                                    lVentilationDAC = (lVentiBis.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC
                                                    || lVentiBis.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux);
                                    lRefroidissement = (lVentiBis.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV);
                                    if (lVentiBis is RT_Data_Ventilation_Mecanique)
                                    {
                                        // The heating branch is entered only when the ventilation
                                        // has at least one heating air-handler distribution;
                                        // otherwise its coil flags are checked against the missing
                                        // distribution.
                                        if ((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count > 0)
                                        {
                                            if (lVentilationDAC || lRefroidissement)
                                            {
                                                // TestCoherenceCtaChaud receives the heating
                                                // distributions with the antigel, preheat and
                                                // humidification flags before any of them is
                                                // converted.
                                                this.TestCoherenceCtaChaud((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection, (lVentiBis as RT_Data_Ventilation_Mecanique).Is_Antigel, (lVentiBis as RT_Data_Ventilation_Mecanique).Is_Prechaud, (lVentiBis as RT_Data_Ventilation_Mecanique).Is_ChaudHR);
                                                foreach (RT_Data_Distribution_CTA_Chaud lDist in (lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                {
                                                    if (lDist.Id_Gen <= 0)
                                                    {
                                                        // Each heating air-handler distribution must name a
                                                        // generation; the test repeats in each generation's
                                                        // pass.
                                                        throw new InputDataException(@"Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", lDist, "Id_Gen");
                                                    }

                                                    // For each heating air-handler distribution, the
                                                    // zone's groups are marked: a group becomes true
                                                    // when one of its outlets names, by index, any
                                                    // ventilation of the zone while the current
                                                    // ventilation is CTA_DAV. The & evaluates both
                                                    // sides, giving the same result as &&, and the break
                                                    // leaves only the ventilation loop for that outlet.
                                                    foreach (RT_Data_Groupe lGrou in lZone.Groupe_Collection)
                                                    {
                                                        if (!lDictIdGroupeConnecteDistFroid.ContainsKey(lGrou))
                                                        {
                                                            lDictIdGroupeConnecteDistFroid.Add(lGrou, false);
                                                        }
                                                        foreach (RT_Data_Bouche_Conduit lBouche in lGrou.Bouche_Conduit_Collection)
                                                        {
                                                            foreach (IRT_Data_Ventilation_Mecanique lVentilation in lZone.Ventilation_Mecanique_Collection)
                                                            {
                                                                if (lBouche.Id_Systeme_Mecanique == lVentilation.Index & lRefroidissement)
                                                                {
                                                                    lDictIdGroupeConnecteDistFroid[lGrou] = true;
                                                                    // on casse le Foreach s'il y a plusieurs bouches connectées à un même groupe
                                                                    break;
                                                                }
                                                            }

                                                        }
                                                    }


                                                    // A heating air-handler distribution naming this
                                                    // generation is converted and records a (group
                                                    // index, ventilation index) pair for every outlet
                                                    // the ventilation feeds. No duplicate test is made
                                                    // here, so a group with two such outlets appears
                                                    // twice.
                                                    if (lDist.Id_Gen == lGenerationProj.Index)
                                                    {
                                                        lEmetLieGenerateur = true;
                                                        // The generation is fetched by Id_Gen, which matches
                                                        // this generation's input index, and receives the
                                                        // new distribution in its air-handler heating
                                                        // collection.
                                                        COMETH_Data_Generation lGeneration = lProjet.Generation_Collection.GetElementAtIndex(lDist.Id_Gen);
                                                        COMETH_Data_Distribution_CTA_Chaud lDistriChaud = Convert_Data_Dist_CTA_Chaud(lDist);
                                                        foreach (RT_Data_Groupe lGroup in lZone.Groupe_Collection)
                                                        {
                                                            foreach (RT_Data_Bouche_Conduit lBouche in lGroup.Bouche_Conduit_Collection)
                                                            {
                                                                // Outlets are matched to the ventilation by
                                                                // Id_Systeme_Mecanique equal to its index; groups
                                                                // with no such outlet stay out of the list.
                                                                if (lBouche.Id_Systeme_Mecanique == lVentiBis.Index)
                                                                {
                                                                    lDistriChaud.List_Id_Gr_Ven.Add(new Tuple<int, int>(lGroup.Index, lVentiBis.Index));
                                                                }
                                                            }
                                                        }
                                                        lGeneration.Gestion_Regulation_Generation.Dist_CTA_Chaud_Collection.Add(lDistriChaud);
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                // A heating air-handler distribution on a
                                                // ventilation that is neither DAC nor DAV stops the
                                                // conversion.
                                                throw new InputDataException(@"Vous ne pouvez pas connecter un réseau distribution CTA de chaud à des simple flux ou double flux", (lVentiBis as RT_Data_Ventilation_Mecanique));
                                            }
                                        }
                                        else
                                        {
                                            // Without a heating air-handler distribution, an
                                            // antigel, preheat or humidification flag set to Oui
                                            // is refused; they are tested in that order, so only
                                            // the first flag set is reported.
                                            if (lVentilationDAC || lRefroidissement)
                                            {
                                                if ((lVentiBis as RT_Data_Ventilation_Mecanique).Is_Antigel == RT_Oui_Non.Oui)
                                                {
                                                    throw new InputDataException(@"Votre centrale de traitement d'air possède un antigel mais pas de système de distribution chaud de CTA", (lVentiBis as RT_Data_Ventilation_Mecanique), "Is_Antigel");
                                                }
                                                else if ((lVentiBis as RT_Data_Ventilation_Mecanique).Is_Prechaud == RT_Oui_Non.Oui)
                                                {
                                                    throw new InputDataException(@"Votre centrale de traitement d'air possède une batterie de préchaud mais pas de système de distribution chaud de CTA", (lVentiBis as RT_Data_Ventilation_Mecanique), "Is_Prechaud");
                                                }
                                                else if ((lVentiBis as RT_Data_Ventilation_Mecanique).Is_ChaudHR == RT_Oui_Non.Oui)
                                                {
                                                    throw new InputDataException(@"Votre centrale de traitement d'air possède un système d'humidification mais pas de système de distribution chaud de CTA", (lVentiBis as RT_Data_Ventilation_Mecanique), "Is_ChaudHR");
                                                }
                                            }
                                        }
                                        // A ventilation carries at most one cooling air-handler
                                        // distribution, held in a single property rather than a
                                        // collection as for heating.
                                        if ((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid != null)
                                        {
                                            if (lVentilationDAC || lRefroidissement)
                                            {
                                                // A cooling air-handler distribution requires a
                                                // (pre)cooling coil, except in modes CalculD and
                                                // CalculD_CE1.
                                                if ((lVentiBis as RT_Data_Ventilation_Mecanique).Is_Prefroid == RT_Oui_Non.Non
                                                    && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.CalculD
                                                    && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.CalculD_CE1)
                                                {
                                                    throw new InputDataException(@"Vous avez connecté une distribution cta de froid alors que vous n'avez pas de batterie de (pré)refroidissement", (lVentiBis as RT_Data_Ventilation_Mecanique), "Is_Prefroid");
                                                }
                                                else
                                                {
                                                    // Id_Gen 0 names no generation and is refused.
                                                    if ((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen == 0)
                                                    {
                                                        throw new InputDataException(@"Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", (lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid, "Id_Gen");
                                                    }
                                                    // The distribution is attached only to the
                                                    // generation it names; in every other generation's
                                                    // pass only the tests above run.
                                                    if ((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen == lGenerationProj.Index)
                                                    {
                                                        lEmetLieGenerateur = true;
                                                        COMETH_Data_Generation lGeneration = lProjet.Generation_Collection.GetElementAtIndex((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen);
                                                        // The distribution is converted once per
                                                        // ventilation; the groups that ventilation feeds are
                                                        // then listed from the zone's outlets.
                                                        COMETH_Data_Distribution_CTA_Froid lDistriFroid = Convert_Data_Dist_CTA_Froid((lVentiBis as RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid);

                                                        foreach (RT_Data_Groupe lGroup in lZone.Groupe_Collection)
                                                        {
                                                            foreach (RT_Data_Bouche_Conduit lBouche in lGroup.Bouche_Conduit_Collection)
                                                            {
                                                                if (lBouche.Id_Systeme_Mecanique == lVentiBis.Index)
                                                                {
                                                                    // Tuple<int, int> compares by value, so Contains
                                                                    // finds a pair already added from another outlet of
                                                                    // the same group and ventilation, and each pair is
                                                                    // kept once.
                                                                    Tuple<int, int> current = new Tuple<int, int>(lGroup.Index, lVentiBis.Index);
                                                                    if (!lDistriFroid.List_Id_Gr_Ven.Contains(current))
                                                                    {
                                                                        lDistriFroid.List_Id_Gr_Ven.Add(current);
                                                                    }
                                                                }
                                                            }
                                                        }
                                                        // One cooling air-handler distribution is added for
                                                        // each ventilation that names this generation.
                                                        lGeneration.Gestion_Regulation_Generation.Dist_CTA_Froid_Collection.Add(lDistriFroid);
                                                    }
                                                }
                                                
                                            }else
                                            {
                                                // A cooling air-handler distribution on a
                                                // ventilation that is neither DAC nor DAV stops the
                                                // conversion.
                                                throw new InputDataException(@"Vous ne pouvez pas connecter un réseau distribution CTA de froid à des simple flux ou double flux", (lVentiBis as RT_Data_Ventilation_Mecanique));
                                            }
                                        }
                                        else
                                        {
                                            // Conversely, a (pre)cooling coil without a cooling
                                            // air-handler distribution is refused on DAC or DAV
                                            // handlers, outside modes CalculD and CalculD_CE1.
                                            if ((lVentilationDAC || lRefroidissement)
                                            && (lVentiBis as RT_Data_Ventilation_Mecanique).Is_Prefroid == RT_Oui_Non.Oui
                                            && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.CalculD
                                            && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.CalculD_CE1)
                                            {
                                                throw new InputDataException(@"Votre centrale de traitement d'air possède une batterie de (pré)refroidissement mais pas de système de distribution", (lVentiBis as RT_Data_Ventilation_Mecanique), "Is_Prefroid");
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Une distribution de rafraîchissement direct suffit à connecter la génération
                    if (lGenerationProj.Distribution_Rafraichissement_Direct_Collection.Count > 0)
                    {
                        // A direct cooling distribution declared on the generation counts as a
                        // connection by itself.
                        lEmetLieGenerateur = true;
                    }

                    // Test d'absence totale de distribution connectées
                    if (!lEmetLieGenerateur && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.CalculD && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.CalculD_CE1)
                    {
                        // A generation with no connection stops the conversion outside CalculD and
                        // CalculD_CE1. An ECS primary alone does not count: only an attached group
                        // ECS distribution, a heating, mixte or cooling primary, an air-handler
                        // distribution or a direct cooling distribution sets the flag. A
                        // generation whose only link is an ECS primary that no group distribution
                        // names throws here.
                        throw new InputDataException(@"Une génération n'a pas été connectée à un réseau de distribution intergroupe de chaud, de froid, d'ECS ou de CTA.", lGenerationProj);
                    }
                }

                // Contrôle de la liste des émetteurs climatisés non connecté
                foreach (RT_Data_Batiment lBat in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lZone in lBat.Zone_Collection)
                    {
                        // A zone has air-handler cooling when any native ventilation in it has a
                        // cooling air-handler distribution, whatever generation that distribution
                        // names.
                        bool lZoneHaveCTA = false;
                        foreach (IRT_Data_Ventilation_Mecanique lVentiBis in lZone.Ventilation_Mecanique_Collection)
                        {
                            // Only native ventilations are tested; extension ventilations never
                            // mark a zone as cooled by an air handler.
                            if (lVentiBis is RT_Data_Ventilation_Mecanique && ((RT_Data_Ventilation_Mecanique)lVentiBis).Distribution_CTA_Froid != null)
                            {
                                lZoneHaveCTA = true;
                            }
                        }
                        // Only groups that are climatised or in category CE2 are checked; other
                        // groups need no cooling link.
                        foreach (RT_Data_Groupe lGrou in lZone.Groupe_Collection)
                        {
                            if (lGrou.Is_Climatise == RT_Oui_Non.Oui || lGrou.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                            {
                                // A group that is climatised or in category 2 passes when it has
                                // the value true in the group dictionary or when its zone has an
                                // air-handler cooling distribution.
                                if (!(lDictIdGroupeConnecteDistFroid.ContainsKey(lGrou) && lDictIdGroupeConnecteDistFroid[lGrou]) && !lZoneHaveCTA)
                                {
                                    // A group never reached by the cooling or air-handler passes
                                    // has no dictionary entry and counts as not connected. A
                                    // climatised group throws when its zone has no cooling
                                    // air-handler distribution and the project has neither cooling
                                    // intergroup distributions nor heating air-handler
                                    // distributions.
                                    throw new InputDataException(@"Le groupe " + lGrou.Index + " du projet est supposé climatisé alors qu'il n'est pas relié à un système de production de froid", lGrou);
                                }
                            }
                        }
                    }
                }

                // Contrôle que chaque distribution intergroupe est reliée à au moins une distribution de groupe
                foreach (COMETH_Data_Generation lGeneration in lProjet.Generation_Collection)
                {
                    // Final check over all generations: every heating, cooling and ECS primary
                    // must have received at least one group distribution. A registered extension
                    // whose index no emitter names keeps the empty collection it was given and
                    // fails here.
                    foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud lDistriInChaud in lGeneration.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        if (lDistriInChaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count == 0)
                        {
                            throw new InputDataException(@"Une distribution intergroupe en chaud n'a pas été connecté à une distribution du groupe");
                        }
                    }
                    foreach (COMETH_Data_Distribution_Intergroupe_Froid lDistriInFroid in lGeneration.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        if (lDistriInFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count == 0)
                        {
                            throw new InputDataException(@"Une distribution intergroupe en froid n'a pas été connecté à une distribution du groupe");
                        }
                    }
                    foreach (NORBEMEX_Data_Distribution_Intergroupe_ECS lDistriInECS in lGeneration.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
                    {
                        // ECS primaries include the mixte ones added in the ECS pass, so a mixte
                        // primary needs both heating and ECS secondaries to get through these
                        // checks.
                        if (lDistriInECS.Dist_Second_ECS_Collection.Count == 0)
                        {
                            throw new InputDataException(@"Une distribution intergroupe en ECS n'a pas été connecté à une distribution du groupe");
                        }
                    }
                }

            }

            // In modes other than CalculC, CalculE_Hiver and CalculD_CE1, the returned project
            // holds only PV installs, buildings and parkings.
            return lProjet;
        }
    }
}
