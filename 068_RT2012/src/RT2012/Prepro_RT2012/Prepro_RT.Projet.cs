/*
 * Converts an input RT project into the engine's COMETH project and, in Th_C and Th_EC modes,
 * wires and checks every network link. Buildings are converted first. Next, each PCAD's
 * decentralised tanks are tied to group DHW distributions. Then each generation is appended and
 * connected to the intergroup DHW, heat, mixed and cold networks that name it in Id_Gen, with
 * group distributions attached as secondaries and AHU distributions taken from the ventilation
 * systems. The generation being processed is always the last item of the output
 * Generation_Collection, and per-generation flags record which links were found so that the
 * generator, temperature-range and "unconnected" checks can run after wiring. A group map shared
 * across generations feeds a final cooled-group check, a last pass rejects any primary left
 * without secondaries, and every failed rule throws RT_Data_Exception.
 */
using COMETH.Data.Entree;
using RT2012.Entree;
using RT2012.Entree.Bat;
using RT2012.Entree.Dis;
using RT2012.Entree.Eex;
using RT2012.Entree.Emi;
using RT2012.Entree.Gen;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Groupe_Froid;
using RT2012.Extensions.Enums;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Production_Stockage;
using RT2012.Typologie;
using System;
using System.Collections.Generic;
using System.Linq;

using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    internal static partial class Prepro_RT
    {
        #region Conversion of RT into COMETH
        /// <summary>
        /// Converts the whole project into the engine model. Buildings are always converted. PCAD,
        /// generations and all network wiring are built only in Th_C and Th_EC modes. Any
        /// inconsistency throws RT_Data_Exception, so the caller never receives a partly wired
        /// model.
        /// </summary>
        internal static COMETH_Data_Projet Convert_Data(RT_Data_Projet a_RT_Data_Projet)
        {
            // The output project is built before any validation because its Ori_Alpha and Ori_Beta
            // are passed to every building, PCAD and generation conversion below. If a later check
            // throws, this object is discarded and nothing is returned.
            var l_COMETH_Data_Projet = new COMETH_Data_Projet();

            // Index and Version are copied as they stand. Ori_Alpha and Ori_Beta are read from the
            // new object below and are never taken from the input.
            l_COMETH_Data_Projet.Index = a_RT_Data_Projet.Index;
            l_COMETH_Data_Projet.Version = a_RT_Data_Projet.Version;

            // A missing simulation must fail here, because every later step reads Simu for
            // altitude, calculation mode and sensitivity study type.
            if (a_RT_Data_Projet.Simu == null)
            {
                // Exception : pas de simu
                throw new RT_Data_Exception("Le projet doit contenir un unique objet simulation.", a_RT_Data_Projet);
            }
            // An empty building list is rejected. All later connection checks walk buildings, and
            // with no buildings they would simply find nothing connected.
            if (a_RT_Data_Projet.Batiment_Collection.Count == 0)
            {
                // Exception : pas de bâtiment
                throw new RT_Data_Exception("Le projet doit contenir au moins un bâtiment.", a_RT_Data_Projet);
            }
            // Buildings are converted in input order, each with the shared simulation object and
            // its altitude. This runs in every calculation mode, before the Th_C/Th_EC test, so
            // even modes that skip all network wiring still produce converted buildings.
            foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
            {
                // Ori_Alpha and Ori_Beta come from the fresh output object and not from the input
                // project, so every building gets the output object's defaults.
                l_COMETH_Data_Projet.Batiment_Collection.Add(Convert_Data(l_Batiment,a_RT_Data_Projet.Simu, l_COMETH_Data_Projet.Ori_Alpha, l_COMETH_Data_Projet.Ori_Beta, a_RT_Data_Projet.Simu.Altitude));
            }

            // PCAD, generation and intergroup-network wiring and checks run only in these two
            // modes. In any other mode only buildings are converted, and generation and network
            // collections are ignored even when filled.
            if (a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C || a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                #region PCAD

                // Each PCAD is added to the output before its decentralised tanks are wired.
                // GetElementAtIndex below looks the converted assembly up inside this
                // already-converted PCAD.
                foreach (RT_Data_PCAD l_RT_Data_PCAD in a_RT_Data_Projet.PCAD_Collection)
                {
                    // The PCAD conversion receives the calculation mode and the sensitivity study
                    // type. Its Assemblage_Ballon_Decentralise_PCAD_Collection is where each
                    // tank's converted assembly is looked up later, keyed by the tank's RT Index.
                    COMETH_Data_PCAD l_COMETH_Data_PCAD = Convert_Data(l_RT_Data_PCAD, l_COMETH_Data_Projet.Ori_Alpha, l_COMETH_Data_Projet.Ori_Beta, a_RT_Data_Projet.Simu.Mode_Calcul_RT, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                    // The PCAD must be in the output collection before the CESCAI block runs,
                    // because that block reaches it again through
                    // PCAD_Collection.GetElementAtIndex using the intergroup network's Id_PCAD.
                    l_COMETH_Data_Projet.PCAD_Collection.Add(l_COMETH_Data_PCAD);
                    // Both flags are set once per PCAD, not once per tank. After the first tank
                    // finds a connection, later tanks of the same PCAD pass the checks even if
                    // nothing points to them.
                    bool l_Is_Distribution_PCAD_Conn_To_Dist_Groupe = false;
                    // Set by the scan of intergroup DHW networks for any emitter whose
                    // Id_Dist_Primaire matches a network index, whether or not that emitter
                    // belongs to the current tank. It is only reset when a new PCAD starts.
                    bool l_Is_Inter_Group_Dist_Conn = false;

                    // For each decentralised tank, every DHW emitter in the project is scanned, so
                    // the cost grows with tanks × emitters × intergroup DHW networks.
                    foreach (RT_Data_Ballon_Decentralise l_RT_Data_Ballon_Decentralise in l_RT_Data_PCAD.Ballon_Decentralise_Collection)
                    {
                        // The full walk over buildings, zones, groups and DHW emitters is repeated
                        // for every tank, because the link to a tank is stored on each emitter's
                        // group distribution as Id_Ballon and not on the tank itself.
                        foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                        {
                            // The zone supplies the usage that decides whether the surface ratio
                            // below uses SHAB or SURT, and that usage is also passed into the
                            // group DHW conversion.
                            foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                            {
                                // The group supplies SHAB or SURT for the surface ratio and its
                                // Index, which is written into Id_Gr on the converted
                                // distribution.
                                foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                {
                                    // A group with several DHW emitters pointing to the same tank
                                    // produces one secondary distribution per emitter, each
                                    // stamped with its own emitter Index.
                                    foreach (RT_Data_Emetteur_ECS l_RT_Data_Emetteur_ECS in l_RT_Data_Groupe.Emetteur_ECS_Collection)
                                    {
                                        // On connecte la distribution du groupe au ballon
                                        if (l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Ballon == l_RT_Data_Ballon_Decentralise.Index)
                                        {
                                            // The tank's RT Index is used as the lookup key in the
                                            // converted assembly collection, so converted
                                            // assemblies must keep the RT indices.
                                            COMETH_Data_Assemblage_Ballon_Decentralise_PCAD l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD = (COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)l_COMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(l_RT_Data_Ballon_Decentralise.Index);

                                            // Both branches below assign it. It is the surface
                                            // handed to the group DHW conversion together with the
                                            // zone usage.
                                            double l_Ratio;

                                            // Le RT de l'émetteur définit une surface / le RT du groupe définit une SURT 
                                            if (l_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || l_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                                            {
                                                // The ratio is a surface in m². Residential usages
                                                // use the group's SHAB and all other usages use
                                                // SURT, both weighted by the emitter share. Example:
                                                // SHAB 80 × Rat_em_e 0.5 gives 40.
                                                l_Ratio = l_RT_Data_Groupe.SHAB * l_RT_Data_Emetteur_ECS.Rat_em_e;
                                            }
                                            else
                                            {
                                                // Non-residential example: SURT 200 × Rat_em_e 0.25
                                                // gives 50, and that 50 is what reaches the
                                                // conversion.
                                                l_Ratio = l_RT_Data_Groupe.SURT * l_RT_Data_Emetteur_ECS.Rat_em_e;
                                            }
                                            // Each matching emitter triggers its own conversion
                                            // call. An emitter tied to this tank and also, through
                                            // Id_Dist_Primaire, to a generation network is
                                            // therefore converted once here and once more under
                                            // that generation.
                                            COMETH_Data_Distribution_Groupe_ECS l_COMETH_Data_Distribution_Groupe_ECS = Convert_Data(l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS, l_RT_Data_Zone.Usage, l_Ratio, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                            // Id_Em and Id_Gr stamp the converted distribution
                                            // with the RT emitter and group indices it was built
                                            // from, so the secondary can be traced back to its
                                            // source objects.
                                            l_COMETH_Data_Distribution_Groupe_ECS.Id_Em = l_RT_Data_Emetteur_ECS.Index;
                                            l_COMETH_Data_Distribution_Groupe_ECS.Id_Gr = l_RT_Data_Groupe.Index;

                                            // The group's DHW distribution is attached as a
                                            // secondary of the decentralised tank's intergroup DHW
                                            // network.
                                            l_COMETH_Data_Assemblage_Ballon_Decentralise_PCAD.Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Add(l_COMETH_Data_Distribution_Groupe_ECS);

                                            // Only a successful Id_Ballon match sets this flag.
                                            // The intergroup network scan that follows cannot
                                            // stand in for a missing tank link.
                                            l_Is_Distribution_PCAD_Conn_To_Dist_Groupe = true;
                                        }
                                        // This scan only records whether the emitter's group
                                        // distribution names any known intergroup DHW network. It
                                        // runs for every emitter, including emitters not tied to
                                        // the current tank.
                                        foreach (IRT_Data_Distribution_Intergroupe_ECS l_RT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                        {
                                            // Only the emitter's Id_Dist_Primaire is compared with
                                            // the network Index. The network's own Id_PCAD and
                                            // Id_Gen are not looked at, so a network belonging to
                                            // another PCAD or to a generation also satisfies the
                                            // CESCAI tank rule.
                                            if (l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == l_RT_Data_Distribution_Intergroupe_ECS.Index)
                                            {
                                                // The scan continues after a match. Further matches
                                                // leave the flag true and change nothing else.
                                                l_Is_Inter_Group_Dist_Conn = true;
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        // Thrown as soon as a tank finishes with no group DHW distribution naming
                        // it, provided no earlier tank of the same PCAD found one.
                        if (!l_Is_Distribution_PCAD_Conn_To_Dist_Groupe)
                        {
                            // The exception carries the PCAD as its context object, not the tank
                            // that failed, even though the test is made once per tank.
                            throw new RT_Data_Exception("La distribution d'ECS du groupe doit être reliée à un objet ballon décentralisé", l_RT_Data_PCAD);
                        }
                        // Only CESCAI needs a group distribution to reach an intergroup DHW
                        // network. Other PCAD types accept a group distribution linked only to the
                        // tank.
                        if (l_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI && !l_Is_Inter_Group_Dist_Conn)
                        {
                            // Because this test sits inside the tank loop, a CESCAI PCAD with no
                            // decentralised tanks never reaches it and only faces the central-loop
                            // test below.
                            throw new RT_Data_Exception("La distribution d'ECS du groupe doit être reliée à une distribution intergroupe", l_RT_Data_PCAD);
                        }
                    }

                    // Cas ou il y a un ballon central (CESCAI)
                    if (l_RT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
                    {
                        // For CESCAI, at least one intergroup DHW network must name this PCAD in
                        // Id_PCAD, or the error below is thrown.
                        bool l_Is_Inter_Dist_Conn = false;

                        // Every project DHW network is tested, so a CESCAI PCAD can collect
                        // several central-loop networks, one for each network naming it in
                        // Id_PCAD.
                        foreach (IRT_Data_Distribution_Intergroupe_ECS l_RT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                        {
                            // A network that names both this PCAD and a generation is wired here
                            // to the central tank assembly, and again later under its generation
                            // in the DHW wiring step.
                            if (l_RT_Data_Distribution_Intergroupe_ECS.Id_PCAD == l_RT_Data_PCAD.Index)
                            {
                                // Built-in networks are converted. Extension networks are added as
                                // they are, cast to the engine interface, so an extension type
                                // must implement both sides.
                                if (l_RT_Data_Distribution_Intergroupe_ECS is RT_Data_Distribution_Intergroupe_ECS)
                                {
                                    // Gestion Réseau est fixé à Bouclé
                                    if (l_RT_Data_Distribution_Intergroupe_ECS.Type_Reseau_Intergroupe_ECS != RT_Type_Reseau_ECS.Reseau_Bouclé)
                                    {
                                        // A CESCAI central loop must be a looped network. Any
                                        // other network type is rejected.
                                        throw new RT_Data_Exception("La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé", (RT_Data_Distribution_Intergroupe_ECS)l_RT_Data_Distribution_Intergroupe_ECS, "Type_Reseau_Intergroupe_ECS");
                                    }

                                    // On connecte la distribution intergroupe ECS avec le réseau PCAD
                                    ((COMETH_Data_PCAD)l_COMETH_Data_Projet.PCAD_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_ECS.Id_PCAD)).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(Convert_Data((RT_Data_Distribution_Intergroupe_ECS)l_RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                                    // The network is added to the PCAD named by its own Id_PCAD.
                                    // That equals the current PCAD's index, because the outer test
                                    // matched it.
                                    l_Is_Inter_Dist_Conn = true;

                                }
                                else if (l_RT_Data_Distribution_Intergroupe_ECS is IData_Distribution_Intergroupe_ECS_Extension)
                                {
                                    // Gestion Réseau est fixé à Bouclé
                                    if (l_RT_Data_Distribution_Intergroupe_ECS.Type_Reseau_Intergroupe_ECS != RT_Type_Reseau_ECS.Reseau_Bouclé)
                                    {
                                        // Unlike the built-in case, the extension error has no
                                        // data object or property name. Only a message built from
                                        // the extension's Name identifies the culprit.
                                        throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_RT_Data_Distribution_Intergroupe_ECS.Name + "\n La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé");
                                    }

                                    // On connecte l'extension au réseau PCAD central
                                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(l_RT_Data_Distribution_Intergroupe_ECS.GetType()))
                                        ((COMETH_Data_PCAD)l_COMETH_Data_Projet.PCAD_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_ECS.Id_PCAD)).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add((NORBEMEX_Data_Distribution_Intergroupe_ECS)(l_RT_Data_Distribution_Intergroupe_ECS));
                                    // The flag is set even when the extension type is not
                                    // registered with ExtensionsManager and was therefore not
                                    // added. This still counts as connected.
                                    l_Is_Inter_Dist_Conn = true;
                                }
                            }
                        }
                        // Stays false when every matching network is neither the built-in type nor
                        // a DHW extension, because neither branch above runs for such objects.
                        if (!l_Is_Inter_Dist_Conn)
                        {
                            // Reported against the PCAD and only for CESCAI. Other PCAD types may
                            // exist with no central-loop network at all.
                            throw new RT_Data_Exception("Il manque une distribution intergroupe d'ECS dans votre CESCAI", l_RT_Data_PCAD);
                        }
                    }
                }
                #endregion

                #region Générateurs
                // A project in these modes must contain at least one generation. Empty input stops
                // here rather than producing a model without production.
                if (a_RT_Data_Projet.Generation_Collection.Count == 0)
                {
                    // Checked before the generation loop, so no generation is converted or wired
                    // when the collection is empty.
                    throw new RT_Data_Exception("Veuillez mettre une génération dans votre projet", a_RT_Data_Projet);
                }

                // Records, for each group, whether it reached a cold network or a double-flow
                // air-handling unit. It lives across all generations, and only key presence is
                // checked at the end.
                Dictionary<RT_Data_Groupe, bool> l_GroupeIsConnectTo_CTA = new Dictionary<RT_Data_Groupe, bool>(0);

                // For each generation, in this order: conversion and append, DHW wiring, heat and
                // mixed wiring with generator and range checks, mixed DHW wiring, DHW generator
                // check, cold wiring and checks, AHU wiring, then the connected test.
                foreach (RT_Data_Generation l_RT_Data_Generation in a_RT_Data_Projet.Generation_Collection)
                {
                    // The generation is appended before its networks are wired. Later code reaches
                    // "the current generation" as the last item of Generation_Collection and by
                    // GetElementAtIndex(Id_Gen), so both must refer to this same object.
                    l_COMETH_Data_Projet.Generation_Collection.Add(Convert_Data(l_RT_Data_Generation, l_COMETH_Data_Projet.Ori_Alpha, l_COMETH_Data_Projet.Ori_Beta, a_RT_Data_Projet.Simu.Mode_Calcul_RT, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                    #region Génération ECS

                    // Set by any heat, mixed, cold, DHW or AHU link to this generation. If it is
                    // still false after the loops, the generation is rejected as unconnected.
                    bool l_Is_Distribution_Generation_Conn_To_Dist_Groupe = false;
                    // Set only by the DHW generator scan, when a generator or tank assembly with
                    // ECS or Fictif mode is found in this generation.
                    bool l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS = false;
                    // Set when a DHW or mixed network names this generation in Id_Gen. It gates
                    // the DHW generator scan that follows the heat checks.
                    bool l_Is_Distribution_Generation_Conn_To_Inter_Generation = false;

                    // All DHW networks are re-examined for every generation, so the Id_Gen/Id_PCAD
                    // validity test is repeated once per generation. Only networks whose Id_Gen
                    // equals the current Index are wired.
                    foreach (IRT_Data_Distribution_Intergroupe_ECS l_RT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                    {
                        // A DHW intergroup network must name a generation or a PCAD. Zero or
                        // negative in both is rejected. Extension types not marked IData_Extension
                        // pass through silently.
                        if (l_RT_Data_Distribution_Intergroupe_ECS.Id_Gen <= 0 && l_RT_Data_Distribution_Intergroupe_ECS.Id_PCAD <= 0)
                        {
                            // Built-in networks are reported with the object itself and the
                            // property label "Id_Gen/Id_PCAD", so the error can point at the
                            // offending field.
                            if (l_RT_Data_Distribution_Intergroupe_ECS is RT_Data_Distribution_Intergroupe_ECS)
                            {
                                throw new RT_Data_Exception("Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur", (RT_Data_Distribution_Intergroupe_ECS)l_RT_Data_Distribution_Intergroupe_ECS, "Id_Gen/Id_PCAD");
                            }
                            else
                                if (l_RT_Data_Distribution_Intergroupe_ECS is IData_Extension)
                                {
                                    // Extension objects are not passed as context here. The
                                    // message carries the extension's Name instead.
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_RT_Data_Distribution_Intergroupe_ECS.Name + "\n Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                                }
                        }
                        // An Id_Gen that matches no generation index is never wired and raises no
                        // error here.
                        if (l_RT_Data_Distribution_Intergroupe_ECS.Id_Gen == l_RT_Data_Generation.Index)
                        {
                            // This later triggers the check that the generation really contains a
                            // DHW-capable generator.
                            l_Is_Distribution_Generation_Conn_To_Inter_Generation = true;
                            // Built-in networks are converted with the sensitivity study type and
                            // added to the DHW primaries of the generation named by Id_Gen, which
                            // at this point is the current generation.
                            if (l_RT_Data_Distribution_Intergroupe_ECS is RT_Data_Distribution_Intergroupe_ECS)
                            {
                                // On connecte la distribution intergroupe ecs avec la génération
                                ((COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_ECS.Id_Gen)).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add((NORBEMEX_Data_Distribution_Intergroupe_ECS)Convert_Data((RT_Data_Distribution_Intergroupe_ECS)l_RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                            }
                            else if (l_RT_Data_Distribution_Intergroupe_ECS is IData_Distribution_Intergroupe_ECS_Extension)
                            {
                                // Only extension types found in ExtensionsManager's DHW registry
                                // by their runtime type are added. Their
                                // Dist_Second_ECS_Collection is first replaced by a new empty
                                // list, so any secondaries the object held before are dropped.
                                if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(l_RT_Data_Distribution_Intergroupe_ECS.GetType()))
                                {
                                    ((NORBEMEX_Data_Distribution_Intergroupe_ECS)l_RT_Data_Distribution_Intergroupe_ECS).Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                    ((COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_ECS.Id_Gen)).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add((NORBEMEX_Data_Distribution_Intergroupe_ECS)l_RT_Data_Distribution_Intergroupe_ECS);
                                }
                            }
                            // Every DHW emitter whose group distribution points to this network
                            // becomes a secondary of it. One group distribution can therefore be
                            // attached to several networks if indices repeat.
                            foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                    {
                                        // Every DHW emitter in the project is compared with this
                                        // network, so the same emitter can feed several networks
                                        // when their indices repeat.
                                        foreach (RT_Data_Emetteur_ECS l_RT_Data_Emetteur_ECS in l_RT_Data_Groupe.Emetteur_ECS_Collection)
                                        {
                                            // The match uses the emitter's Id_Dist_Primaire
                                            // against the network's Index. The network's Id_Gen
                                            // already equals the current generation, so the
                                            // secondary lands in this generation.
                                            if (l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == l_RT_Data_Distribution_Intergroupe_ECS.Index)
                                            {
                                                // DHW links count toward the generation's final
                                                // "connected" test in the same way as heat, cold and
                                                // AHU links.
                                                l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;

                                                // The converted network is found again by its RT
                                                // Index inside the generation, so the lookup needs
                                                // that index to be unique within the collection.
                                                NORBEMEX_Data_Distribution_Intergroupe_ECS l_COMETH_Data_Distribution_Intergroupe_ECS = ((COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_ECS.Id_Gen)).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_ECS.Index);

                                                // Same surface rule as for decentralised tanks: SHAB
                                                // for the two residential usages and SURT for every
                                                // other usage, each multiplied by Rat_em_e.
                                                double l_Ratio;

                                                // Le RT de l'émetteur définit une surface / le RT du groupe définit une SURT 
                                                if (l_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || l_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                                                {
                                                    // Residential example: SHAB 120 × Rat_em_e 0.5 gives
                                                    // 60.
                                                    l_Ratio = l_RT_Data_Groupe.SHAB * l_RT_Data_Emetteur_ECS.Rat_em_e;
                                                }
                                                else
                                                {
                                                    // Non-residential example: SURT 300 × Rat_em_e 1
                                                    // gives 300.
                                                    l_Ratio = l_RT_Data_Groupe.SURT * l_RT_Data_Emetteur_ECS.Rat_em_e;
                                                }
                                                // The zone usage, the weighted surface and the
                                                // sensitivity study type all go into the group DHW
                                                // conversion.
                                                COMETH_Data_Distribution_Groupe_ECS l_COMETH_Data_Distribution_Groupe_ECS = Convert_Data(l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS, l_RT_Data_Zone.Usage, l_Ratio, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                // The emitter and group indices are stamped on the
                                                // converted distribution before it is attached as a
                                                // secondary.
                                                l_COMETH_Data_Distribution_Groupe_ECS.Id_Em = l_RT_Data_Emetteur_ECS.Index;
                                                l_COMETH_Data_Distribution_Groupe_ECS.Id_Gr = l_RT_Data_Groupe.Index;

                                                // If the extension was not registered and never
                                                // added, the lookup above may find nothing, so
                                                // registration must agree with the project content.
                                                l_COMETH_Data_Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Add(l_COMETH_Data_Distribution_Groupe_ECS);

                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    #endregion

                    #region Génération Chaud et Froid
                    // Set when any heat or mixed network names this generation. It gates the
                    // heating generator scan and the temperature-range checks.
                    bool l_Is_Inter_Generation_Conn_Chaud = false;
                    // Set only by the heating generator scan. If it is still false while the
                    // project holds heat networks, the check after that scan throws.
                    bool l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = false;

                    // Stays 0 °C when no non-fictitious primary exists. With 0 °C the
                    // distribution-range checks below can never fail.
                    double l_Theta_Min_Distribution_Primaire_Ch = 0.0;
                    // The first heat network linked to this generation fixes the reference primary
                    // type. Every later one must fit it.
                    bool l_Type_Prim_Chaud_Is_Sow = true;
                    // Placeholder value only. The first heat or mixed network linked to this
                    // generation overwrites it before any check reads it.
                    RT_Type_Prim l_Type_Primaire_Is_All_Syst = RT_Type_Prim.Fictif_ou_Systeme_Tout_Air;

                    // Heat networks are handled in collection order. The first one naming this
                    // generation fixes the reference type, and later heat and mixed networks are
                    // compared with it.
                    foreach (IRT_Data_Distribution_Intergroupe_Chaud l_RT_Data_Distribution_Intergroupe_Chaud in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                    {
                        // Every heat intergroup network must name a generation, whichever
                        // generation is being processed.
                        if (l_RT_Data_Distribution_Intergroupe_Chaud.Id_Gen <= 0)
                        {
                            // Built-in heat networks are reported with the object and the "Id_Gen"
                            // property label.
                            if (l_RT_Data_Distribution_Intergroupe_Chaud is RT_Data_Distribution_Intergroupe_Chaud)
                            {
                                throw new RT_Data_Exception("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", (RT_Data_Distribution_Intergroupe_Chaud)l_RT_Data_Distribution_Intergroupe_Chaud, "Id_Gen");
                            }
                            else if (l_RT_Data_Distribution_Intergroupe_Chaud is IData_Distribution_Intergroupe_Chaud_Extension)
                            {
                                // Extension heat networks are reported by Name only.
                                throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_RT_Data_Distribution_Intergroupe_Chaud.Name + "\n Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                            }
                        }
                        // The mixed and heat loops below share these flags, so a generation linked
                        // only through mixed networks still counts as heat-connected.
                        if (l_RT_Data_Distribution_Intergroupe_Chaud.Id_Gen == l_RT_Data_Generation.Index)
                        {
                            // Generic flag for the final "unconnected generation" test, shared by
                            // heat, mixed, DHW, cold and AHU links.
                            l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;
                            // Enables the heating generator and temperature-range checks for this
                            // generation.
                            l_Is_Inter_Generation_Conn_Chaud = true;

                            // The first-seen flag is shared with the mixed loop below. If a heat
                            // network came first, mixed networks are checked against its type.
                            if (l_Type_Prim_Chaud_Is_Sow)
                            {
                                // The reference is this network's own Type_Prim. Example: a first
                                // network of hydraulic type makes hydraulic and mixed air-water
                                // the only accepted types afterwards.
                                l_Type_Primaire_Is_All_Syst = l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim;
                                l_Type_Prim_Chaud_Is_Sow = false;
                            }

                            // Looked up by Id_Gen, which equals the current generation Index here,
                            // so this finds the generation appended at the top of the loop. The
                            // (object) step lets the collection element be cast to
                            // COMETH_Data_Generation.
                            COMETH_Data_Generation l_COMETH_Data_Generation = (COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Chaud.Id_Gen);
                            // Built-in heat networks are converted with the sensitivity study type
                            // before being added as primaries.
                            if (l_RT_Data_Distribution_Intergroupe_Chaud is RT_Data_Distribution_Intergroupe_Chaud)
                            {
                                l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add((NORBEMEX_Data_Distribution_Intergroupe_Chaud)Convert_Data((RT_Data_Distribution_Intergroupe_Chaud)l_RT_Data_Distribution_Intergroupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                            }
                            else if (l_RT_Data_Distribution_Intergroupe_Chaud is IData_Distribution_Intergroupe_Chaud_Extension)
                            {
                                // Unregistered extension heat networks are not added, but the
                                // flags and the emitter scan below still run for them.
                                if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeChaud().ContainsKey(l_RT_Data_Distribution_Intergroupe_Chaud.GetType()))
                                {
                                    // The extension object is added by cast and not converted, so
                                    // the RT object itself becomes the engine primary.
                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Data_Distribution_Intergroupe_Chaud = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)l_RT_Data_Distribution_Intergroupe_Chaud;
                                    // The regulation object is created fresh, and the group
                                    // distributions are then added into it.
                                    l_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
                                    // Added before the emitter scan, because the scan looks this
                                    // primary up by Index to attach secondaries.
                                    l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(l_Data_Distribution_Intergroupe_Chaud);
                                }
                            }

                            // Every emitter in the project, on rooms and on air terminals, is
                            // compared with this network's Index.
                            foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                    {
                                        // Room emitters are scanned first. Air-terminal emitters
                                        // of the same group follow in the next loop.
                                        foreach (RT_Data_Emetteur l_RT_Data_Emetteur in l_RT_Data_Groupe.Emetteur_Collection)
                                        {
                                            // Group distributions are matched to this network by
                                            // Id_Dist_1re. An emitter with no heat distribution is
                                            // skipped.
                                            if (l_RT_Data_Emetteur.Distribution_Groupe_Chaud != null && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_RT_Data_Distribution_Intergroupe_Chaud.Index)
                                            {
                                                // Primary and secondary must both be fictitious or
                                                // both hydraulic. A mixed air-water primary accepts
                                                // hydraulic secondaries and rejects fictitious ones.
                                                if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                {
                                                    // The message gives the group distribution Index and
                                                    // the intergroup network Index, so both ends of the
                                                    // mismatch can be found.
                                                    throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Chaud.Index + ". Les deux doivent être du même type.");
                                                }
                                                if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    // A hydraulic primary rejects a fictitious group
                                                    // distribution.
                                                    throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Chaud.Index + ". Les deux doivent être du même type.");

                                                }
                                                if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Chaud.Index + ". Les deux doivent être du même type.");

                                                }
                                                // On connecte la distribution intergroupe chaud à la distribution du groupe
                                                NORBEMEX_Data_Distribution_Intergroupe_Chaud l_DI_Chaud = l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Chaud.Index);
                                                // Heat group distributions are converted with the
                                                // sensitivity study type only. Unlike DHW, no usage
                                                // or surface is involved.
                                                COMETH_Data_Distribution_Groupe_Chaud l_COMETH_Data_Distribution_Groupe_Ch = Convert_Data(l_RT_Data_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                // The emitter and group indices are recorded on the
                                                // converted heat distribution before it is attached.
                                                l_COMETH_Data_Distribution_Groupe_Ch.Id_Em = l_RT_Data_Emetteur.Index;
                                                l_COMETH_Data_Distribution_Groupe_Ch.Id_Gr = l_RT_Data_Groupe.Index;
                                                // Secondaries go into Ges_Reg_Primaire_Chaud. For
                                                // extension networks this object was freshly created
                                                // just above, so it starts with no secondaries.
                                                l_DI_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_COMETH_Data_Distribution_Groupe_Ch);
                                            }
                                        }
                                        // Emitters on air terminals are wired like room emitters,
                                        // but they are marked with the terminal index so
                                        // fictitious networks can be checked for mixing below.
                                        foreach (RT_Data_Bouche_Conduit l_RT_Data_Bouche_Conduit in l_RT_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            // The return-air test sits inside the emitter loop, so
                                            // a return-air terminal with no emitters is accepted.
                                            foreach (RT_Data_Emetteur l_RT_Data_Emetteur in l_RT_Data_Bouche_Conduit.Emetteur_Collection)
                                            {
                                                // A return-air terminal cannot carry emitters. This
                                                // is rejected before any wiring.
                                                if (l_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche_Conduit.Reprise_Int )
                                                    throw new RT_Data_Exception("Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.",l_RT_Data_Bouche_Conduit);
                                                // Air-terminal emitters follow the same matching
                                                // rule and the same three type tests as room
                                                // emitters.
                                                if (l_RT_Data_Emetteur.Distribution_Groupe_Chaud != null && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_RT_Data_Distribution_Intergroupe_Chaud.Index)
                                                {
                                                    if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Chaud.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Chaud.Index + ". Les deux doivent être du même type.");

                                                    }
                                                    if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Chaud.Index + ". Les deux doivent être du même type.");

                                                    }
                                                    // On connecte la distribution intergroupe chaud à la distribution du groupe
                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud l_DI_Chaud = l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Chaud.Index);
                                                    COMETH_Data_Distribution_Groupe_Chaud l_COMETH_Data_Distribution_Groupe_Ch = Convert_Data(l_RT_Data_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_COMETH_Data_Distribution_Groupe_Ch.Id_Em = l_RT_Data_Emetteur.Index;
                                                    l_COMETH_Data_Distribution_Groupe_Ch.Id_Gr = l_RT_Data_Groupe.Index;
                                                    // These two fields mark the secondary as supply-air
                                                    // emission. The fictitious-mixing check further down
                                                    // reads IsConnectedToBoucheConduit to compare
                                                    // secondaries.
                                                    l_COMETH_Data_Distribution_Groupe_Ch.IsConnectedToBoucheConduit = true;
                                                    l_COMETH_Data_Distribution_Groupe_Ch.IdBoucheConduit = l_RT_Data_Bouche_Conduit.Index;
                                                    // Attached to the same primary as room-air
                                                    // secondaries, so one primary can hold both kinds.
                                                    // The mixing check then limits this for fictitious
                                                    // secondaries.
                                                    l_DI_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_COMETH_Data_Distribution_Groupe_Ch);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            // After the first network fixed the reference, an all-air reference
                            // requires all-air networks. A hydraulic or mixed reference accepts
                            // only hydraulic or mixed networks. A network of the same type as the
                            // first therefore always passes.
                            if (l_Type_Primaire_Is_All_Syst == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                            {
                                // Example: the first network is all-air and a second one is
                                // hydraulic, so the second one throws here.
                                if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                                {
                                    throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération", l_RT_Data_Generation);
                                }
                            }
                            else
                            {
                                // Example: the first network is hydraulic. A later mixed air-water
                                // network passes, while a later all-air network throws.
                                if (l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Distribution_Intergroupe_Chaud.Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau)
                                {
                                    throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération", l_RT_Data_Generation);
                                }
                            }
                        }
                    }

                    // Mixed networks take part in heat wiring here and in DHW wiring after the
                    // heat checks, so one object can end up in both primary collections.
                    foreach (IRT_Data_Distribution_Intergroupe_Mixte l_RT_Data_Distribution_Intergroupe_Mixte in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                    {
                        // Unlike heat networks, every mixed network is treated as an extension, so
                        // its error message names it as one.
                        if (l_RT_Data_Distribution_Intergroupe_Mixte.Id_Gen <= 0)
                        {
                            // The Id_Gen test is repeated for every mixed network on every
                            // generation.
                            throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_RT_Data_Distribution_Intergroupe_Mixte.Name + "\n Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                        }
                        // Only mixed networks naming the current generation are wired here.
                        if (l_RT_Data_Distribution_Intergroupe_Mixte.Id_Gen == l_RT_Data_Generation.Index)
                        {
                            // Mixed links count toward the generation's final connected test.
                            l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;
                            // Mixed links also enable the heating generator and range checks.
                            l_Is_Inter_Generation_Conn_Chaud = true;

                            // A mixed network only sets the reference type when no heat network
                            // linked to this generation before it.
                            if (l_Type_Prim_Chaud_Is_Sow)
                            {
                                l_Type_Primaire_Is_All_Syst = l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim;
                                l_Type_Prim_Chaud_Is_Sow = false;
                            }
                            // Same lookup as for heat networks: Id_Gen equals the current
                            // generation Index.
                            COMETH_Data_Generation l_COMETH_Data_Generation = (COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Mixte.Id_Gen);

                            // Only mixed extensions are added to the heat primaries. A mixed
                            // network without this interface still sets the flags and runs the
                            // emitter scan below.
                            if (l_RT_Data_Distribution_Intergroupe_Mixte is IData_Distribution_Intergroupe_Mixte_Extension)
                            {
                                // The mixed-type registry is used here, not the heat-type
                                // registry.
                                if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(l_RT_Data_Distribution_Intergroupe_Mixte.GetType()))
                                {
                                    // A mixed network is added to the heat primaries through the
                                    // heat interface. Further down it is also added to the DHW
                                    // primaries through the DHW interface.
                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Data_Distribution_Intergroupe_Chaud = (NORBEMEX_Data_Distribution_Intergroupe_Chaud)l_RT_Data_Distribution_Intergroupe_Mixte;
                                    // The new regulation object replaces any the network held, so
                                    // its heat secondary list starts empty.
                                    l_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
                                    // Added before the emitter scan, which looks this primary up
                                    // by the mixed network's Index.
                                    l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(l_Data_Distribution_Intergroupe_Chaud);
                                }
                            }

                            // Same project-wide emitter scan as for heat networks, matched against
                            // the mixed network's Index.
                            foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur l_RT_Data_Emetteur in l_RT_Data_Groupe.Emetteur_Collection)
                                        {
                                            // Matching uses the emitter's heat distribution and
                                            // Id_Dist_1re. DHW emitters of this network are
                                            // handled later.
                                            if (l_RT_Data_Emetteur.Distribution_Groupe_Chaud != null && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_RT_Data_Distribution_Intergroupe_Mixte.Index)
                                            {
                                                if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                {
                                                    throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Mixte.Index + ". Les deux doivent être du même type.");
                                                }
                                                if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Mixte.Index + ". Les deux doivent être du même type.");

                                                }
                                                if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Mixte.Index + ". Les deux doivent être du même type.");

                                                }
                                                // On connecte la distribution intergroupe chaud à la distribution du groupe
                                                NORBEMEX_Data_Distribution_Intergroupe_Chaud l_DI_Chaud = l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Mixte.Index);
                                                // Converted with the sensitivity study type only, as
                                                // for heat networks.
                                                COMETH_Data_Distribution_Groupe_Chaud l_COMETH_Data_Distribution_Groupe_Ch = Convert_Data(l_RT_Data_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                l_COMETH_Data_Distribution_Groupe_Ch.Id_Em = l_RT_Data_Emetteur.Index;
                                                l_COMETH_Data_Distribution_Groupe_Ch.Id_Gr = l_RT_Data_Groupe.Index;
                                                // Attached to the regulation object created above
                                                // for registered extensions.
                                                l_DI_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_COMETH_Data_Distribution_Groupe_Ch);
                                            }
                                        }
                                        foreach (RT_Data_Bouche_Conduit l_RT_Data_Bouche_Conduit in l_RT_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur l_RT_Data_Emetteur in l_RT_Data_Bouche_Conduit.Emetteur_Collection)
                                            {
                                                // Same return-air rule as in the heat loop,
                                                // rechecked for each emitter on the terminal.
                                                if (l_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche_Conduit.Reprise_Int )
                                                    throw new RT_Data_Exception("Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.",l_RT_Data_Bouche_Conduit);
                                                if (l_RT_Data_Emetteur.Distribution_Groupe_Chaud != null && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_RT_Data_Distribution_Intergroupe_Mixte.Index)
                                                {
                                                    if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Mixte.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Mixte.Index + ". Les deux doivent être du même type.");

                                                    }
                                                    if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau && l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Mixte.Index + ". Les deux doivent être du même type.");

                                                    }
                                                    // On connecte la distribution intergroupe chaud à la distribution du groupe
                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud l_DI_Chaud = l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Mixte.Index);
                                                    COMETH_Data_Distribution_Groupe_Chaud l_COMETH_Data_Distribution_Groupe_Ch = Convert_Data(l_RT_Data_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_COMETH_Data_Distribution_Groupe_Ch.Id_Em = l_RT_Data_Emetteur.Index;
                                                    l_COMETH_Data_Distribution_Groupe_Ch.Id_Gr = l_RT_Data_Groupe.Index;
                                                    l_COMETH_Data_Distribution_Groupe_Ch.IsConnectedToBoucheConduit = true;
                                                    // The terminal index is recorded alongside the flag,
                                                    // as in the heat loop.
                                                    l_COMETH_Data_Distribution_Groupe_Ch.IdBoucheConduit = l_RT_Data_Bouche_Conduit.Index;
                                                    // Added as a secondary of the primary found by the
                                                    // mixed network's Index.
                                                    l_DI_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_COMETH_Data_Distribution_Groupe_Ch);
                                                }
                                            }
                                        }

                                        // Inside one intergroup network, fictitious secondaries
                                        // must all be on supply-air terminals or all on room air.
                                        // The first fictitious secondary sets which side is
                                        // expected. Hydraulic secondaries are not checked. This
                                        // runs once per group, so its cost grows with the number
                                        // of groups.
                                        foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud l_COMETH_Data_Distribution_Intergroupe_Chaud in l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                                        {
                                            // Null means no fictitious secondary has been seen yet
                                            // in this primary. Example: for [fictitious room,
                                            // hydraulic, fictitious terminal], the first sets
                                            // false, the hydraulic one is skipped, and the third
                                            // is true and throws.
                                            bool? Old_Is_ConnectedToBoucheConduit = null;
                                            // Covers every heat primary of the generation,
                                            // including those added by the heat loop before any
                                            // mixed network.
                                            for (int j = 0; j < l_COMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count; j++)
                                            {
                                                // Only fictitious secondaries are compared. Type_2nd
                                                // here is the engine-side value on the converted
                                                // secondary.
                                                if (l_COMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[j].Type_2nd == RT_Type_2nd.Fictif)
                                                {
                                                    if (Old_Is_ConnectedToBoucheConduit.HasValue && l_COMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[j].IsConnectedToBoucheConduit != Old_Is_ConnectedToBoucheConduit)
                                                    {
                                                        throw new RT_Data_Exception("Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                    }
                                                    // Each fictitious secondary becomes the reference
                                                    // for the next one.
                                                    Old_Is_ConnectedToBoucheConduit = l_COMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[j].IsConnectedToBoucheConduit;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            // Same type rule as for heat networks, applied to mixed networks
                            // against the shared reference.
                            if (l_Type_Primaire_Is_All_Syst == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                            {
                                // Same type rule as for heat networks, compared with the reference
                                // set by whichever linked network came first.
                                if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                                {
                                    throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                }
                            }
                            else
                            {
                                // A hydraulic or mixed reference accepts only hydraulic or mixed
                                // air-water mixed networks.
                                if (l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Distribution_Intergroupe_Mixte.Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau)
                                {
                                    throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                }
                            }
                        }
                    }

                    // A generation with a fictitious upstream water source is excused from the
                    // "fictitious network needs a fictitious generator" rule, for both heat and
                    // cold.
                    bool l_Generation_Has_Source_Chaud_Fictif = false;
                    // Only one fictitious water source is needed, so the loop stops at the first
                    // one.
                    foreach (IRT_Data_Source_Amont l_IRT_Data_Source_Amont in l_RT_Data_Generation.Source_Amont_Collection)
                    {
                        if (l_IRT_Data_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Reseau_Fictif)
                        {
                            l_Generation_Has_Source_Chaud_Fictif = true;
                            break;
                        }
                    }

                    // Generator and temperature-range checks only run when some heat or mixed
                    // network is linked to this generation.
                    if (l_Is_Inter_Generation_Conn_Chaud)
                    {      // Vérification de la plage de fonctionnement, cohérence avec les systèmes de distribution

                        // Vérification de l'adéquation source chaud du générateur (fictif ou réseau hydraulique) et du réseau dist primaire

                        foreach (NORBEMEX_Data_Generateur l_COMETH_Data_Generateur in l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            // Direct, fictitious and abstract heat generators count as heating
                            // generators. Their downstream fluid must match the primary type.
                            if (l_COMETH_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Direct || l_COMETH_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Fictif || l_COMETH_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.TypeFonctionnementGenerateurDeChaleurAbstrait)
                            {
                                // Direct, fictitious and abstract heat generators mark the
                                // generation as heat-capable before their downstream fluid is
                                // checked.
                                l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = true;
                                // On vérifie que si la distribution intergroupe primaire chaud est fictive, qu'il y a un générateur fictif, sinon on vérifie l'inverse   
                                if (l_Type_Primaire_Is_All_Syst == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && !l_Generation_Has_Source_Chaud_Fictif)
                                {
                                    // For an all-air primary with no fictitious source, every such
                                    // generator must output fictitious heating. Example: a direct
                                    // generator with a hydraulic downstream fluid throws.
                                    if (l_COMETH_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        throw new RT_Data_Exception("Une distribution intergroupe de chauffage fictive doit être connectée à un générateur de chauffage fictif");
                                    }
                                }
                                else if (l_Type_Primaire_Is_All_Syst == RT_Type_Prim.Reseau_Distribution_Hydraulique || l_Type_Primaire_Is_All_Syst == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau)
                                {
                                    // Electric and stove/insert generators may feed a hydraulic
                                    // primary even though their downstream fluid is fictitious
                                    // heating.
                                    if (l_COMETH_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Chauffage_Fictif && !(l_COMETH_Data_Generateur is COMETH_Data_Generateur_Electrique) && !(l_COMETH_Data_Generateur is COMETH_Data_Generateur_Poele_Insert))
                                    {
                                        // Raised for a hydraulic or mixed primary fed by a
                                        // fictitious-heating generator that is neither electric
                                        // nor a stove/insert.
                                        throw new RT_Data_Exception("Une distribution intergroupe de chauffage hydraulique doit être connectée à un générateur de chauffage hydraulique");
                                    }
                                }
                            }
                            else if (l_COMETH_Data_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                // Tank assemblies are judged by their first exchanger's generator.
                                // Base-plus-backup and AS-tank assemblies also look at the second
                                // one, so those collections must hold at least one or two items.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement = ((COMETH_Data_Assemblage_Ballon_BaseSeule)l_COMETH_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                // Tank assemblies count as heat-capable through their first
                                // exchanger's generator mode. No downstream fluid test is applied
                                // to them.
                                if (Mode_Fonctionnement == RT_Types_Fonctionnements_Generateur.Direct
                                    || Mode_Fonctionnement == RT_Types_Fonctionnements_Generateur.Fictif
                                    || Mode_Fonctionnement == RT_Types_Fonctionnements_Generateur.Mixte_Par_Systeme_A_Tous_Air)
                                {
                                    // Mixed all-air mode also counts for base-only assemblies,
                                    // unlike the other assembly types below.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = true;
                                }
                            }
                            else if (l_COMETH_Data_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                // Exchangers 0 and 1 are read as base and backup, so this assembly
                                // type needs at least two exchangers.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_Base = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)l_COMETH_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_App = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)l_COMETH_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Direct
                                    || Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Fictif
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.Direct
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // Either exchanger in Direct or Fictif mode is enough.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = true;
                                }
                            }
                            else if (l_COMETH_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                // Same two-exchanger reading as for base-plus-backup assemblies.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_Base = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)l_COMETH_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_App = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)l_COMETH_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Direct
                                    || Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Fictif
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.Direct
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // Either exchanger in Direct or Fictif mode makes the
                                    // generation heat-capable.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = true;
                                }
                            }
                            else if (l_COMETH_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                // Only exchanger 0 is read for instantaneous assemblies.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_Base = ((COMETH_Data_Assemblage_Ballon_AS_Instantane)l_COMETH_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Direct
                                    || Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // Direct or Fictif mode in the first exchanger is enough.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = true;
                                }
                            }
                            else if (l_COMETH_Data_Generateur is IData_Production_Stockage_Extension)
                            {
                                // For a production/storage extension, one fictitious generator in
                                // any exchanger is enough.
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon in ((NORBEMEX_Data_Assemblage_Ballon)l_COMETH_Data_Generateur).Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    // Only Fictif mode counts for production/storage extensions.
                                    // Direct mode in their exchangers does not.
                                    if (l_COMETH_Data_Assemblage_Echangeur_Generateur_Ballon.IGenerateur_ECS.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Fictif)
                                    {
                                        l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch = true;
                                        // One fictitious exchanger settles the test, so the scan
                                        // stops.
                                        break;
                                    }
                                }
                            }
                        }//Fin boucle générateurs chauffage
                        //Si des distributions intergroupes de chauffage existent, il doit y avoir au moins un générateur de chauffage connecté, sinon on genere une erreur
                        if (!l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Ch && a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection.Count != 0)
                        {
                            // The condition uses the project-wide heat network count, so a
                            // generation linked only through mixed networks, in a project with no
                            // heat networks, is not rejected here.
                            throw new RT_Data_Exception("Une distribution intergroupe de chauffage est présente sans être connectée à une génération de chauffage");
                        }

                        // Only the last primary added decides whether the range is computed. If
                        // that primary is fictitious, or is an all-air extension, the reference
                        // stays 0 °C even when other primaries are hydraulic.
                        if (l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count != 0)
                        {
                            // The last primary added to the current generation decides which
                            // branch applies.
                            if (l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is COMETH_Data_Distribution_Intergroupe_Chaud)
                            {
                                // For a built-in last primary, the requirement is computed only
                                // when its type is not fictitious.
                                if (((COMETH_Data_Distribution_Intergroupe_Chaud)l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1]).Type_Prim != RT_Type_2nd.Fictif)
                                {
                                    // The whole primary collection is passed, so the computed
                                    // requirement covers every primary, even though only the last
                                    // one decides whether it is computed.
                                    l_Theta_Min_Distribution_Primaire_Ch = Calcul_Theta_Max_Distribution_Primaire_Ch(l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                                }
                            }
                            else if ((l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is IData_Distribution_Intergroupe_Chaud_Extension) && (l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] as IRT_Data_Distribution_Intergroupe_Chaud).Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                            {
                                // An extension last primary qualifies when its RT type is anything
                                // but all-air.
                                l_Theta_Min_Distribution_Primaire_Ch = Calcul_Theta_Max_Distribution_Primaire_Ch(l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                            }
                            // The range checks walk the current generation's generators again,
                            // this time including those in mixed all-air mode.
                            foreach (NORBEMEX_Data_Generateur l_NORBEMEX_Data_Generateur in l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                // Mixed all-air generators also take part in the range checks,
                                // unlike the capability test above.
                                if (l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Direct || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Fictif || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.TypeFonctionnementGenerateurDeChaleurAbstrait || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Mixte_Par_Systeme_A_Tous_Air)
                                {

                                    // Generators in these modes must implement
                                    // IData_Service_Chauffage, or this explicit cast throws
                                    // InvalidCastException.
                                    double Theta = ((IData_Service_Chauffage)l_NORBEMEX_Data_Generateur).Theta_max_av_IGen;
                                    // At constant mean temperature, generator max ≥ Theta_Wm_Ch ≥
                                    // distribution requirement. Example: gen 70, Wm 60, dist 55
                                    // passes, while Wm 75 fails the first test.
                                    if ((l_RT_Data_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante) && l_NORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        // Generators whose downstream fluid is fictitious heating
                                        // skip both range tests.
                                        if (Theta < l_RT_Data_Generation.Theta_Wm_Ch)
                                        {
                                            // Example: a generator maximum of 65 with Theta_Wm_Ch
                                            // 70 throws.
                                            throw new RT_Data_Exception("Chauffage: Plage de fonctionnement de la génération incohérente avec celles des générateurs", l_RT_Data_Generation, "Theta_Wm_Ch");
                                        }
                                        // Example: Theta_Wm_Ch 50 with a distribution requirement
                                        // of 55 throws.
                                        if (l_RT_Data_Generation.Theta_Wm_Ch < l_Theta_Min_Distribution_Primaire_Ch)
                                        {
                                            throw new RT_Data_Exception("Chauffage: Plage de fonctionnement des distributions incohérente avec celle de la génération", l_RT_Data_Generation, "Theta_Wm_Ch");
                                        }
                                    }
                                    // When the mean temperature follows the network, only
                                    // generator max ≥ distribution requirement is checked.
                                    // Example: 55 < 60 throws.
                                    if ((l_RT_Data_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution) && l_NORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        // With the 0 °C default requirement, this test only fails
                                        // for a negative generator maximum.
                                        if (Theta < l_Theta_Min_Distribution_Primaire_Ch)
                                        {
                                            // Both temperatures are formatted with ToString, so
                                            // the message follows the current culture.
                                            throw new RT_Data_Exception("Chauffage: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution : Theta_Max_Gen=" + Theta.ToString() + "°C < Theta_Dep_Dim_Ch=" + l_Theta_Min_Distribution_Primaire_Ch.ToString() + "°C");
                                        }
                                    }
                                }
                            }
                        }//Fin Plage de fonctionnement chauffage
                    }//Fin Condition Inter génération

                    // The mixed networks are scanned a second time for their DHW role. Here the
                    // Id_Gen or Id_PCAD rule applies, although the heat scan above already
                    // rejected Id_Gen ≤ 0.
                    foreach (IRT_Data_Distribution_Intergroupe_Mixte l_COMETH_Projet_Extension in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                    {
                        // The Id_Gen or Id_PCAD rule is checked for every mixed network on every
                        // generation.
                        if (l_COMETH_Projet_Extension.Id_Gen <= 0 && l_COMETH_Projet_Extension.Id_PCAD <= 0)
                        {
                            throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_COMETH_Projet_Extension.Name + "\n Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                        }
                        // Only mixed networks naming the current generation take on a DHW role
                        // here.
                        if (l_COMETH_Projet_Extension.Id_Gen == l_RT_Data_Generation.Index)
                        {
                            // Mixed DHW links also trigger the DHW generator check below.
                            l_Is_Distribution_Generation_Conn_To_Inter_Generation = true;
                            // Mixed networks that are not extensions are not added as DHW
                            // primaries, yet their emitters are still scanned.
                            if (l_COMETH_Projet_Extension is IData_Distribution_Intergroupe_Mixte_Extension)
                            {
                                // The mixed-type registry is used. The extension's DHW secondary
                                // list is replaced by a new empty list before it is added.
                                if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(l_COMETH_Projet_Extension.GetType()))
                                {
                                    ((NORBEMEX_Data_Distribution_Intergroupe_ECS)l_COMETH_Projet_Extension).Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                    ((COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_COMETH_Projet_Extension.Id_Gen)).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add((NORBEMEX_Data_Distribution_Intergroupe_ECS)l_COMETH_Projet_Extension);
                                }
                            }

                            // Project-wide DHW emitter scan matched against the mixed network's
                            // Index.
                            foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur_ECS l_RT_Data_Emetteur_ECS in l_RT_Data_Groupe.Emetteur_ECS_Collection)
                                        {
                                            // Only the emitter's Id_Dist_Primaire is compared.
                                            if (l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == l_COMETH_Projet_Extension.Index)
                                            {
                                                // Mixed DHW links count toward the generation's
                                                // connected test.
                                                l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;

                                                // Looked up by the mixed network's Index among the
                                                // DHW primaries of its generation.
                                                NORBEMEX_Data_Distribution_Intergroupe_ECS l_COMETH_Data_Distribution_Intergroupe_ECS = ((COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_COMETH_Projet_Extension.Id_Gen)).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(l_COMETH_Projet_Extension.Index);
                                                // Same SHAB or SURT rule as the other DHW wiring.
                                                double l_Ratio;
                                                // Le RT de l'émetteur définit une surface / le RT du groupe définit une SURT 
                                                if (l_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || l_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                                                {
                                                    // Example: SHAB 90 × Rat_em_e 1 gives 90.
                                                    l_Ratio = l_RT_Data_Groupe.SHAB * l_RT_Data_Emetteur_ECS.Rat_em_e;
                                                }
                                                else
                                                {
                                                    // Example: SURT 400 × Rat_em_e 0.5 gives 200.
                                                    l_Ratio = l_RT_Data_Groupe.SURT * l_RT_Data_Emetteur_ECS.Rat_em_e;
                                                }
                                                // Usage, surface and sensitivity study type go into
                                                // the conversion.
                                                COMETH_Data_Distribution_Groupe_ECS l_COMETH_Data_Distribution_Groupe_ECS = Convert_Data(l_RT_Data_Emetteur_ECS.Distribution_Groupe_ECS, l_RT_Data_Zone.Usage, l_Ratio, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                l_COMETH_Data_Distribution_Groupe_ECS.Id_Em = l_RT_Data_Emetteur_ECS.Index;
                                                l_COMETH_Data_Distribution_Groupe_ECS.Id_Gr = l_RT_Data_Groupe.Index;
                                                // Added to the secondary list that was reset to
                                                // empty when the extension was registered above.
                                                l_COMETH_Data_Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Add(l_COMETH_Data_Distribution_Groupe_ECS);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Si la génération est connectée à une distribution intergroupe, on vérifie que le générateur soit ecs.
                    if (l_Is_Distribution_Generation_Conn_To_Inter_Generation)
                    {
                        // A generator with ECS or Fictif mode passes, except that a fictitious
                        // heating downstream fluid is rejected as not being DHW.
                        foreach (NORBEMEX_Data_Generateur l_NORBEMEX_Data_Generateur in l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            // For single generators, ECS or Fictif mode counts as DHW-capable.
                            if (l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Fictif)
                            {
                                // Set before the fluid test, but a failing fluid throws anyway.
                                l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS = true;
                                // A generator in ECS or Fictif mode with a fictitious heating
                                // downstream fluid throws, even if another generator qualifies.
                                if (l_NORBEMEX_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Chauffage_Fictif)
                                {
                                    throw new RT_Data_Exception("Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                                }
                            }
                            else if (l_NORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                // Base-only assemblies are judged by exchanger 0 only.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement = ((COMETH_Data_Assemblage_Ballon_BaseSeule)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement == RT_Types_Fonctionnements_Generateur.ECS
                                    || Mode_Fonctionnement == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // ECS or Fictif mode in the first exchanger is enough.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS = true;
                                }
                            }
                            else if (l_NORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                // Exchangers 0 and 1 are both read, so at least two are needed.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_Base = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_App = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Fictif
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.ECS
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // Either exchanger in ECS or Fictif mode makes the generation
                                    // DHW-capable.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS = true;
                                }
                            }
                            else if (l_NORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                // Same two-exchanger reading for AS-tank assemblies.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_Base = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_App = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Fictif
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.ECS
                                    || Mode_Fonctionnement_App == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // Either exchanger in ECS or Fictif mode is enough.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS = true;
                                }
                            }
                            else if (l_NORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                // Instantaneous assemblies read exchanger 0 only.
                                RT_Types_Fonctionnements_Generateur Mode_Fonctionnement_Base = ((COMETH_Data_Assemblage_Ballon_AS_Instantane)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || Mode_Fonctionnement_Base == RT_Types_Fonctionnements_Generateur.Fictif)
                                {
                                    // ECS or Fictif mode in the first exchanger is enough.
                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS = true;
                                }
                            }
                        }
                        // This only fails when DHW primaries were actually attached. An extension
                        // that was not registered leaves the list empty and is not flagged.
                        if (!l_Is_Distribution_Generation_Conn_To_Dist_Groupe_ECS && l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Count != 0)
                        {
                            // Same message as the fluid test, so the two failures look alike to
                            // the user.
                            throw new RT_Data_Exception("Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                        }
                    }


                    #endregion

                    // Set when a refrigeration, abstract or mixed all-air generator is found in
                    // the flattened generator list.
                    bool l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Froid = false;
                    // Set when a cold network names this generation. It gates the cold generator
                    // and range checks.
                    bool l_Is_Distribution_Generation_Froid_Connect_To_Inter_Generation = false;
                    // A first-seen flag for cold, kept apart from the heat reference.
                    bool l_Type_Prim_Froid_Is_Sow = true;
                    // Placeholder only. The first cold network linked to this generation
                    // overwrites it.
                    RT_Type_Prim l_Type_Primaire_Is_All_Syst_Froid = RT_Type_Prim.Fictif_ou_Systeme_Tout_Air;

                    // Starts at 100 °C, so the cold checks cannot fail when no hydraulic primary
                    // exists.
                    double l_Theta_Min_Distribution_Primaire_Fr = 100.0;

                    // Cold networks are only the built-in type here. An extension element in this
                    // collection would make the cast fail.
                    foreach (RT_Data_Distribution_Intergroupe_Froid l_RT_Data_Distribution_Intergroupe_Froid in a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                    {
                        // Every cold network must name a generation. The test is repeated on every
                        // generation.
                        if (l_RT_Data_Distribution_Intergroupe_Froid.Id_Gen <= 0)
                        {
                            // Reported with the network object and the "Id_Gen" property label.
                            throw new RT_Data_Exception("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", l_RT_Data_Distribution_Intergroupe_Froid, "Id_Gen");
                        }
                        // Only cold networks naming the current generation are wired.
                        if (l_RT_Data_Distribution_Intergroupe_Froid.Id_Gen == l_RT_Data_Generation.Index)
                        {
                            // Enables the cold generator and range checks.
                            l_Is_Distribution_Generation_Froid_Connect_To_Inter_Generation = true;
                            // Cold links count toward the final connected test.
                            l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;

                            // The first linked cold network sets the reference type for later cold
                            // networks.
                            if (l_Type_Prim_Froid_Is_Sow)
                            {
                                l_Type_Primaire_Is_All_Syst_Froid = l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim;
                                l_Type_Prim_Froid_Is_Sow = false;
                            }

                            // Looked up by Id_Gen, which here equals the current generation Index.
                            COMETH_Data_Generation l_COMETH_Data_Generation = (COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Froid.Id_Gen);
                            // Cold networks are always converted. No extension branch exists for
                            // them.
                            l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Add(Convert_Data(l_RT_Data_Distribution_Intergroupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                            // Project-wide scan for group cold distributions naming this network.
                            foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                                {
                                    // Visiting a group is enough to register it in the map used by
                                    // the final cooled-group check.
                                    foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                    {
                                        // Every group visited here gets a key. The final
                                        // climatised check only tests key presence, so visiting a
                                        // group is enough to pass it, even without a real cold
                                        // link.
                                        if (!l_GroupeIsConnectTo_CTA.ContainsKey(l_RT_Data_Groupe))
                                        {
                                            // The key is added with false the first time a group
                                            // is visited.
                                            l_GroupeIsConnectTo_CTA.Add(l_RT_Data_Groupe, false);
                                        }
                                        // Room emitters come first. Air-terminal emitters follow
                                        // in the next loop.
                                        foreach (RT_Data_Emetteur l_RT_Data_Emetteur in l_RT_Data_Groupe.Emetteur_Collection)
                                        {
                                            // Matching uses the emitter's cold distribution and
                                            // Id_Dist_1re.
                                            if (l_RT_Data_Emetteur.Distribution_Groupe_Froid != null && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Id_Dist_1re == l_RT_Data_Distribution_Intergroupe_Froid.Index)
                                            {
                                                // The converted cold network is looked up by its RT
                                                // Index before the group distribution is converted
                                                // and checked.
                                                COMETH_Data_Distribution_Intergroupe_Froid l_COMETH_Data_Distribution_Intergroupe_Froid = (COMETH_Data_Distribution_Intergroupe_Froid)l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Froid.Index);
                                                // The group distribution is converted before the
                                                // type checks. A mismatch still throws before
                                                // anything is attached.
                                                COMETH_Data_Distribution_Groupe_Froid l_COMETH_Data_Distribution_Groupe_Froid = Convert_Data(l_RT_Data_Emetteur.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite); if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                {
                                                    throw new RT_Data_Exception("La distribution de refroidissement hydraulique du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Froid.Index + ". Les deux doivent être du même type.");
                                                }
                                                if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Froid.Index + ". Les deux doivent être du même type.");

                                                }
                                                if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Froid.Index + ". Les deux doivent être du même type.");

                                                }
                                                // The emitter and group indices are stamped on the
                                                // cold secondary.
                                                l_COMETH_Data_Distribution_Groupe_Froid.Id_Em = l_RT_Data_Emetteur.Index;
                                                l_COMETH_Data_Distribution_Groupe_Froid.Id_Gr = l_RT_Data_Groupe.Index;
                                                // Added to the cold regulation object of the primary
                                                // found above.
                                                l_COMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(l_COMETH_Data_Distribution_Groupe_Froid);

                                                // The final cooled-group check reads only key
                                                // presence, so this value is not used there.
                                                l_GroupeIsConnectTo_CTA[l_RT_Data_Groupe] = true;
                                            }
                                        }
                                        // Air-terminal emitters are checked and wired like room
                                        // emitters, with the terminal recorded.
                                        foreach (RT_Data_Bouche_Conduit l_RT_Data_Bouche_Conduit in l_RT_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur l_RT_Data_Emetteur in l_RT_Data_Bouche_Conduit.Emetteur_Collection)
                                            {
                                                // Same Id_Dist_1re match as for room emitters.
                                                if (l_RT_Data_Emetteur.Distribution_Groupe_Froid != null && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Id_Dist_1re == l_RT_Data_Distribution_Intergroupe_Froid.Index)
                                                {
                                                    if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de refroidissement hydraulique du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Froid.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Froid.Index + ". Les deux doivent être du même type.");

                                                    }
                                                    if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau && l_RT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_RT_Data_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_RT_Data_Distribution_Intergroupe_Froid.Index + ". Les deux doivent être du même type.");

                                                    }
                                                    // On air terminals the lookup and conversion happen
                                                    // after the type tests, so a mismatch throws before
                                                    // either runs.
                                                    COMETH_Data_Distribution_Intergroupe_Froid l_COMETH_Data_Distribution_Intergroupe_Froid = (COMETH_Data_Distribution_Intergroupe_Froid)l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(l_RT_Data_Distribution_Intergroupe_Froid.Index);
                                                    COMETH_Data_Distribution_Groupe_Froid l_COMETH_Data_Distribution_Groupe_Froid = Convert_Data(l_RT_Data_Emetteur.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_COMETH_Data_Distribution_Groupe_Froid.Id_Em = l_RT_Data_Emetteur.Index;
                                                    l_COMETH_Data_Distribution_Groupe_Froid.Id_Gr = l_RT_Data_Groupe.Index;
                                                    // The flag and the terminal index mark this cold
                                                    // secondary as supply-air emission for the mixing
                                                    // check below.
                                                    l_COMETH_Data_Distribution_Groupe_Froid.IsConnectedToBoucheConduit = true;
                                                    l_COMETH_Data_Distribution_Groupe_Froid.IdBoucheConduit = l_RT_Data_Bouche_Conduit.Index;
                                                    // Both room-air and supply-air secondaries join the
                                                    // same primary.
                                                    l_COMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(l_COMETH_Data_Distribution_Groupe_Froid);

                                                    // Sets the group's value, which the final check does
                                                    // not read.
                                                    l_GroupeIsConnectTo_CTA[l_RT_Data_Groupe] = true;
                                                }
                                            }
                                        }
                                        // Same rule as for heat: fictitious cold secondaries of
                                        // one network may not mix supply-air and room-air
                                        // emission.
                                        foreach (COMETH_Data_Distribution_Intergroupe_Froid l_COMETH_Data_Distribution_Intergroupe_Froid in l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                                        {
                                            // Null per primary. Example: [fictitious terminal,
                                            // fictitious room] sets true and then finds false,
                                            // which throws.
                                            bool? Old_Is_ConnectedToBoucheConduit = null;
                                            for (int j = 0; j < l_COMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count; j++)
                                            {
                                                // Hydraulic cold secondaries are ignored by this
                                                // check.
                                                if (l_COMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[j].Type_2nd == RT_Type_2nd.Fictif)
                                                {
                                                    if (Old_Is_ConnectedToBoucheConduit.HasValue && l_COMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[j].IsConnectedToBoucheConduit != Old_Is_ConnectedToBoucheConduit)
                                                    {
                                                        throw new RT_Data_Exception("Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                    }
                                                    // Each fictitious secondary becomes the reference
                                                    // for the next one.
                                                    Old_Is_ConnectedToBoucheConduit = l_COMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[j].IsConnectedToBoucheConduit;
                                                }
                                            }
                                        }

                                    }
                                }
                            }

                            // Same type rule as for heat, using the cold reference set by the
                            // first cold network of this generation.
                            if (l_Type_Primaire_Is_All_Syst_Froid == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                            {
                                // All-air cold reference: any other cold network type throws.
                                if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Tout_Air)
                                {
                                    throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                }
                            }
                            else
                            {
                                // Hydraulic or mixed reference: an all-air cold network throws.
                                if (l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim != RT_Type_Prim.Reseau_Distribution_Hydraulique && l_RT_Data_Distribution_Intergroupe_Froid.Type_Prim != RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau)
                                {
                                    throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                }
                            }
                        }
                    }
                    // Runs only when some cold network names this generation.
                    if (l_Is_Distribution_Generation_Froid_Connect_To_Inter_Generation)
                    {
                        // Tank base-only assemblies are flattened to their generators. For any
                        // other item, the whole generator collection is appended, once per such
                        // item, so entries can repeat. The repeats only repeat the checks.
                        List<NORBEMEX_Data_Generateur> l_List_Generateur_Froid = new List<NORBEMEX_Data_Generateur>();
                        // Builds the list from the current generation's generators.
                        foreach (NORBEMEX_Data_Generateur l_NORBEMEX_Data_Generateur in l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            // Base-only assemblies contribute each exchanger's IGenerateur_ECS in
                            // place of themselves.
                            if (l_NORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon l_Assemblage_Echangeur_Generateur_Ballon in ((COMETH_Data_Assemblage_Ballon_BaseSeule)l_NORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    // Every exchanger of the assembly is added, not only the
                                    // first.
                                    l_List_Generateur_Froid.Add(l_Assemblage_Echangeur_Generateur_Ballon.IGenerateur_ECS);
                                }
                            }
                            else
                            {
                                l_List_Generateur_Froid.AddRange(l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection);
                            }
                        }
                        // The checks walk the flattened list, repeats included.
                        foreach (NORBEMEX_Data_Generateur l_NORBEMEX_Data_Generateur in l_List_Generateur_Froid)
                        {
                            // Refrigeration, abstract and mixed all-air generators count as
                            // cold-capable.
                            if (l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.TypeFonctionnementGenerateurDeChaleurAbstrait || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Mixte_Par_Systeme_A_Tous_Air)
                            {

                                // Set before the fluid tests, which may still throw.
                                l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Froid = true;
                                // Unlike heat, no generator type is exempt. A fictitious
                                // downstream fluid is required for all-air primaries and forbidden
                                // for hydraulic or mixed ones.
                                if (l_Type_Primaire_Is_All_Syst_Froid == RT_Type_Prim.Fictif_ou_Systeme_Tout_Air && !l_Generation_Has_Source_Chaud_Fictif)
                                {
                                    // Example: a refrigeration generator with a hydraulic fluid on
                                    // an all-air primary throws, unless the generation has a
                                    // fictitious source.
                                    if (l_NORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        throw new RT_Data_Exception("Une distribution intergroupe de refroidissement fictive doit être connectée à un générateur de refroidissement fictif");
                                    }
                                }
                                else if (l_Type_Primaire_Is_All_Syst_Froid == RT_Type_Prim.Reseau_Distribution_Hydraulique || l_Type_Primaire_Is_All_Syst_Froid == RT_Type_Prim.Fictif_ou_Systeme_Mix_Air_Eau)
                                {
                                    // Hydraulic or mixed cold primaries reject any cold-capable
                                    // generator with a fictitious heating fluid.
                                    if (l_NORBEMEX_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        throw new RT_Data_Exception("Une distribution intergroupe de refroidissement hydraulique doit être connectée à un générateur de refroidissement hydraulique");
                                    }
                                }
                            }
                        }

                        //Si des distributions intergroupes de Froid existent, il doit y avoir au moins un générateur de Froid connecté, sinon on genere une erreur
                        if (!l_Is_Distribution_Generation_Conn_To_Dist_Groupe_Froid && a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection.Count != 0)
                        {
                            // Uses the project-wide cold network count.
                            throw new RT_Data_Exception("Une distribution intergroupe de refroidissement doit être connectée à un générateur de refroidissement");
                        }
                        // The range checks run only when this generation actually holds cold
                        // primaries.
                        if (l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count != 0)
                        {
                            // Only the last cold primary added decides whether the requirement
                            // leaves 100 °C.
                            if (l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection[l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count - 1].Type_Prim != RT_Type_2nd.Fictif)
                            {
                                // The whole cold primary collection is passed, and the result
                                // replaces the 100 °C default.
                                l_Theta_Min_Distribution_Primaire_Fr = Calcul_Theta_Max_Distribution_Primaire_Fr(l_COMETH_Data_Projet.Generation_Collection[l_COMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection);
                            }
                            // Same flattened list as the capability test.
                            foreach (NORBEMEX_Data_Generateur l_NORBEMEX_Data_Generateur in l_List_Generateur_Froid)
                            {
                                // The same three modes take part in the range checks.
                                if (l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.TypeFonctionnementGenerateurDeChaleurAbstrait || l_NORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Mixte_Par_Systeme_A_Tous_Air)
                                {

                                    // Cold ranges are checked in reverse: generator min ≤
                                    // Theta_Wm_Fr ≤ distribution requirement. Example: gen 5, Wm
                                    // 7, dist 12 passes.
                                    double Theta = ((IData_Service_Refroidissement)l_NORBEMEX_Data_Generateur).Theta_min_av_IGen;
                                    // The cold checks are chosen by the heating management type,
                                    // Type_Gestion_Chaud_Gen.
                                    if ((l_RT_Data_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante) && l_NORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        // Example: a generator minimum of 8 with Theta_Wm_Fr 7
                                        // throws.
                                        if (Theta > l_RT_Data_Generation.Theta_Wm_Fr)
                                        {
                                            throw new RT_Data_Exception("Refroidissement: plage de fonctionnement de la génération incompatible avec celle des générateurs", l_RT_Data_Generation, "Theta_Wm_Fr");
                                        }
                                        // Example: Theta_Wm_Fr 14 with a requirement of 12 throws.
                                        if (l_RT_Data_Generation.Theta_Wm_Fr > l_Theta_Min_Distribution_Primaire_Fr)
                                        {
                                            throw new RT_Data_Exception("Refroidissement: plage de fonctionnement des distributions incohérente avec celle de la génération", l_RT_Data_Generation, "Theta_Wm_Fr");
                                        }


                                    }
                                    if ((l_RT_Data_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution) && l_NORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Chauffage_Fictif)
                                    {
                                        // Example: a generator minimum of 14 with a requirement of
                                        // 12 throws. Under the 100 °C default, only a minimum
                                        // above 100 passes this test and fails.
                                        if (Theta > l_Theta_Min_Distribution_Primaire_Fr)
                                        {
                                            // Values are formatted with ToString in the current
                                            // culture.
                                            throw new RT_Data_Exception("Refroidissement: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution: Theta_Min_Gen=" + Theta.ToString() + "°C > Theta_Dep_Dim_Fr=" + l_Theta_Min_Distribution_Primaire_Fr.ToString() + "°C");
                                        }
                                    }
                                }
                            }
                        }//Fin Plage de fonctionnement froid

                    }//Fin condition Inter génération

                    #region CTA

                    // AHU checks are repeated for every generation. Wiring only happens when a
                    // distribution's Id_Gen equals the current generation.
                    foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                    {
                        // The zone's ventilation systems and groups are scanned together, because
                        // terminals tie groups to units through Id_Systeme_Mecanique.
                        foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                        {
                            // Each mechanical ventilation system of the zone is tested separately.
                            foreach (IRT_Data_Ventilation_Mecanique l_RT_Data_Ventilation_Mecanique in l_RT_Data_Zone.Ventilation_Mecanique_Collection)
                            {
                                // Extension ventilation systems skip every AHU check and are never
                                // wired to a generation.
                                if (!(l_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension))
                                {
                                    // A unit with heat AHU distributions must be a simple-flow
                                    // supply or a double-flow type.
                                    if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count > 0)
                                    {
                                        // Only these two types may carry heat AHU distributions.
                                        if (l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux || l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Simple_Flux_Insufflation)
                                        {
                                            // Each flag stays true only if no heat distribution
                                            // agrees with the unit on that function. For example,
                                            // a unit with antifreeze "Oui" needs at least one
                                            // distribution with antifreeze "Oui".
                                            bool Is_Antigel = true;
                                            bool IsPrechaud = true;
                                            bool IsChaudHR = true;
                                            foreach (RT_Data_Distribution_CTA_Chaud l_RT_Data_Distribution_CTA_Chaud in ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                            {
                                                // Equal values clear the flag, so a unit whose
                                                // antifreeze is Non passes if any distribution also
                                                // says Non.
                                                if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Antigel == l_RT_Data_Distribution_CTA_Chaud.Is_Antigel)
                                                {
                                                    Is_Antigel = false;
                                                }

                                                if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Prechaud == l_RT_Data_Distribution_CTA_Chaud.Is_Prechaud)
                                                {
                                                    IsPrechaud = false;
                                                }

                                                if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_ChaudHR == l_RT_Data_Distribution_CTA_Chaud.Is_ChaudHR)
                                                {
                                                    IsChaudHR = false;
                                                }
                                            }
                                            // Antifreeze is tested first. Pre-heat and
                                            // humidification follow.
                                            if (Is_Antigel)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'antigel", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_Antigel");
                                            }
                                            if (IsPrechaud)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de la batterie de préchaud", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_Prechaud");
                                            }
                                            if (IsChaudHR)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'humidification", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_ChaudHR");
                                            }

                                            // With two distributions, no function may be claimed
                                            // by both. With three, a function the unit lacks may
                                            // be claimed by none, and a function the unit has must
                                            // pass an XOR over the three. XOR also accepts all
                                            // three claiming it, so it does not guarantee exactly
                                            // one.
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count == 2)
                                            {
                                                // Example: distributions 0 and 1 both with
                                                // Is_Prechaud Oui throws.
                                                if ((((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Antigel == RT_Oui_Non.Oui && ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Antigel == RT_Oui_Non.Oui) ||
                                                    (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Prechaud == RT_Oui_Non.Oui && ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Prechaud == RT_Oui_Non.Oui) ||
                                                    (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_ChaudHR == RT_Oui_Non.Oui && ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_ChaudHR == RT_Oui_Non.Oui))
                                                {
                                                    throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                }
                                            }
                                            else if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count == 3)
                                            {
                                                // When the unit has no antifreeze, any distribution
                                                // claiming it throws.
                                                if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Antigel == RT_Oui_Non.Non)
                                                {
                                                    foreach (RT_Data_Distribution_CTA_Chaud l_RT_Data_Distribution_CTA_Chaud in ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                    {
                                                        if (l_RT_Data_Distribution_CTA_Chaud.Is_Antigel == RT_Oui_Non.Oui)
                                                        {
                                                            throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                        }
                                                    }
                                                }
                                                else if (!(((((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Antigel == RT_Oui_Non.Oui) ^
                                                     (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Antigel == RT_Oui_Non.Oui) ^
                                                     (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[2].Is_Antigel == RT_Oui_Non.Oui))))
                                                {
                                                    // Example: Oui, Non, Non passes the XOR, while Oui,
                                                    // Oui, Non fails it.
                                                    throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                }

                                                // Same pattern for pre-heat.
                                                if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Prechaud == RT_Oui_Non.Non)
                                                {
                                                    foreach (RT_Data_Distribution_CTA_Chaud l_RT_Data_Distribution_CTA_Chaud in ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                    {
                                                        if (l_RT_Data_Distribution_CTA_Chaud.Is_Prechaud == RT_Oui_Non.Oui)
                                                        {
                                                            throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                        }
                                                    }
                                                }
                                                else if (!(((((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Prechaud == RT_Oui_Non.Oui) ^
                                                                       (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Prechaud == RT_Oui_Non.Oui) ^
                                                                       (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[2].Is_Prechaud == RT_Oui_Non.Oui))))
                                                {
                                                    throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                }

                                                // Same pattern for humidification.
                                                if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_ChaudHR == RT_Oui_Non.Non)
                                                {
                                                    foreach (RT_Data_Distribution_CTA_Chaud l_RT_Data_Distribution_CTA_Chaud in ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                    {
                                                        if (l_RT_Data_Distribution_CTA_Chaud.Is_ChaudHR == RT_Oui_Non.Oui)
                                                        {
                                                            throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                        }
                                                    }
                                                }
                                                else if (!(((((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_ChaudHR == RT_Oui_Non.Oui) ^
                                                                       (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_ChaudHR == RT_Oui_Non.Oui) ^
                                                                       (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[2].Is_ChaudHR == RT_Oui_Non.Oui))))
                                                {
                                                    throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                }
                                            }
                                            else if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count > 3)
                                            {
                                                // A unit with more than three heat distributions is
                                                // rejected outright.
                                                throw new RT_Data_Exception("Il y a plus de 3 distributions de chaud pour la même CTA. Il ne peut y en avoir qu'au maximum 3 (préchauffage, humidification et antigel).", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                            }

                                            // Groups served by a double-flow unit in this zone are
                                            // marked as connected for the final climatised check.
                                            // This is done before the Id_Gen test, so it happens
                                            // for every generation.
                                            foreach (RT_Data_Distribution_CTA_Chaud l_RT_Data_Distribution_CTA_Chaud in ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                            {
                                                // Marking repeats for every distribution and every
                                                // generation. Values only ever go from false to
                                                // true.
                                                foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                                {
                                                    if (!l_GroupeIsConnectTo_CTA.ContainsKey(l_RT_Data_Groupe))
                                                    {
                                                        l_GroupeIsConnectTo_CTA.Add(l_RT_Data_Groupe, false);
                                                    }
                                                    foreach (RT_Data_Bouche_Conduit l_RT_Data_Bouche_Conduit in l_RT_Data_Groupe.Bouche_Conduit_Collection)
                                                    {
                                                        foreach (IRT_Data_Ventilation_Mecanique l_IRT_Data_Ventilation_Mecanique_Zone in l_RT_Data_Zone.Ventilation_Mecanique_Collection)
                                                        {
                                                            // Only double-flow units mark a group as true. A
                                                            // group reached only through simple-flow terminals
                                                            // still gets a key with false, which passes the
                                                            // final check.
                                                            if (l_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == l_IRT_Data_Ventilation_Mecanique_Zone.Index && l_IRT_Data_Ventilation_Mecanique_Zone.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux)
                                                            {
                                                                // The group is marked connected.
                                                                l_GroupeIsConnectTo_CTA[l_RT_Data_Groupe] = true;
                                                                // The break leaves only the unit loop. The group's
                                                                // remaining terminals are still scanned.
                                                                break;
                                                            }
                                                        }
                                                    }
                                                }

                                                // Only distributions naming the current generation
                                                // are converted and wired.
                                                if (l_RT_Data_Distribution_CTA_Chaud.Id_Gen == l_RT_Data_Generation.Index)
                                                {
                                                    // AHU heat links count toward the connected test.
                                                    l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;
                                                    COMETH_Data_Generation l_COMETH_Data_Generation = (COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(l_RT_Data_Distribution_CTA_Chaud.Id_Gen);
                                                    // A dedicated conversion is used for AHU heat
                                                    // distributions.
                                                    COMETH_Data_Distribution_CTA_Chaud l_COMETH_Data_Distribution_CTA_Chaud = Convert_Data_Dist_CTA_Chaud(l_RT_Data_Distribution_CTA_Chaud);
                                                    foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                                    {
                                                        foreach (RT_Data_Bouche_Conduit l_RT_Data_Bouche_Conduit in l_RT_Data_Groupe.Bouche_Conduit_Collection)
                                                        {
                                                            // Each matching air terminal adds its group index,
                                                            // so a group with several terminals on this unit
                                                            // appears several times. Cold wiring below removes
                                                            // such duplicates.
                                                            if (l_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == l_RT_Data_Ventilation_Mecanique.Index)
                                                            {
                                                                l_COMETH_Data_Distribution_CTA_Chaud.List_Id_Gr.Add(l_RT_Data_Groupe.Index);
                                                            }
                                                        }
                                                    }
                                                    // Attached to the generation's AHU heat collection,
                                                    // not to any intergroup primary.
                                                    l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_CTA_Chaud_Collection.Add(l_COMETH_Data_Distribution_CTA_Chaud);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // This is reached for any type other than simple-flow
                                            // supply or double-flow, even though the message names
                                            // those two types.
                                            throw new RT_Data_Exception("Vous ne pouvez pas connecter un réseau distribution CTA de chaud à des simple flux ou double flux", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique));
                                        }
                                    }
                                    else
                                    {
                                        // With no heat distributions, a supply or double-flow unit
                                        // may not declare antifreeze, pre-heat or humidification.
                                        if (l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Simple_Flux_Insufflation || l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux)
                                        {
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Antigel == RT_Oui_Non.Oui)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air possède un antigel mais pas de système de distribution chaud de CTA", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_Antigel");
                                            }
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Prechaud == RT_Oui_Non.Oui)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air possède une batterie de préchaud mais pas de système de distribution chaud de CTA", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_Prechaud");
                                            }
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_ChaudHR == RT_Oui_Non.Oui)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air possède un système d'humidification mais pas de système de distribution chaud de CTA", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_ChaudHR");
                                            }
                                        }
                                    }
                                    // A cold AHU distribution is allowed only on supply or
                                    // double-flow units.
                                    if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid != null)
                                    {
                                        if (l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Simple_Flux_Insufflation || l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux)
                                        {
                                            // A cold AHU distribution requires a pre-cooling coil
                                            // on the unit.
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Prefroid == RT_Oui_Non.Non)
                                            {
                                                throw new RT_Data_Exception("Vous avez connecté une distribution cta de froid alors que vous n'avez pas de batterie de prérefroidissement", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_Prefroid");
                                            }
                                            // Only the generation named by the cold distribution
                                            // wires it.
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen == l_RT_Data_Generation.Index)
                                            {
                                                l_Is_Distribution_Generation_Conn_To_Dist_Groupe = true;
                                                // Looked up by the cold distribution's Id_Gen.
                                                COMETH_Data_Generation l_COMETH_Data_Generation = (COMETH_Data_Generation)(object)l_COMETH_Data_Projet.Generation_Collection.GetElementAtIndex(((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen);
                                                COMETH_Data_Distribution_CTA_Froid l_COMETH_Data_Distribution_CTA_Froid = Convert_Data_Dist_CTA_Froid(((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid);
                                                foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                                                {
                                                    foreach (RT_Data_Bouche_Conduit l_RT_Data_Bouche_Conduit in l_RT_Data_Groupe.Bouche_Conduit_Collection)
                                                    {
                                                        // Contains keeps each group index once, even when a
                                                        // group has several terminals on this unit.
                                                        if (l_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == l_RT_Data_Ventilation_Mecanique.Index && !l_COMETH_Data_Distribution_CTA_Froid.List_Id_Gr.Contains(l_RT_Data_Groupe.Index))
                                                        {
                                                            l_COMETH_Data_Distribution_CTA_Froid.List_Id_Gr.Add(l_RT_Data_Groupe.Index);
                                                        }
                                                    }
                                                }
                                                // Added to the generation's AHU cold collection.
                                                l_COMETH_Data_Generation.Gestion_Regulation_Generation.Dist_CTA_Froid_Collection.Add(l_COMETH_Data_Distribution_CTA_Froid);
                                            }
                                        }
                                        else
                                        {
                                            // Reached for any other ventilation type that carries
                                            // a cold AHU distribution.
                                            throw new RT_Data_Exception("Vous ne pouvez pas connecter un réseau distribution CTA de froid à des simple flux ou double flux", ((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique));
                                        }
                                    }
                                    else
                                    {
                                        // With no cold distribution, a supply or double-flow unit
                                        // may not declare pre-cooling.
                                        if (l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Simple_Flux_Insufflation || l_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux)
                                        {
                                            if (((RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique).Is_Prefroid == RT_Oui_Non.Oui)
                                            {
                                                throw new RT_Data_Exception("Votre centrale de traitement d'air possède une batterie de prérefroidissement mais pas de système de distribution", (RT_Data_Ventilation_Mecanique)l_RT_Data_Ventilation_Mecanique, "Is_Prefroid");
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    #endregion

                    #region Groupes non reliés

                    // Each generation must have gained at least one link of any kind, including
                    // AHU links. Otherwise the project is rejected here.
                    if (!l_Is_Distribution_Generation_Conn_To_Dist_Groupe)
                    {
                        // Reported against the RT generation, after all of its link types have
                        // been tried.
                        throw new RT_Data_Exception("Une génération n'a pas été connectée à un réseau de distribution intergroupe de chaud, de froid, d'ECS ou de CTA.", l_RT_Data_Generation);
                    }
                    #endregion

                }//Fin : Boucle générations
                // A cooled or CE2 group must have been seen in a cold or AHU scan. Only key
                // presence is tested, so the false value still passes.
                foreach (RT_Data_Batiment l_RT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                {
                    // Runs after every generation, so keys added under any generation count.
                    foreach (RT_Data_Zone l_RT_Data_Zone in l_RT_Data_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe l_RT_Data_Groupe in l_RT_Data_Zone.Groupe_Collection)
                        {
                            // Both cooled groups and CE2 groups need a key in the map.
                            if (l_RT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui || l_RT_Data_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                            {
                                if (!l_GroupeIsConnectTo_CTA.ContainsKey(l_RT_Data_Groupe))
                                {
                                    // The message gives the group Index.
                                    throw new RT_Data_Exception("Le groupe " + l_RT_Data_Groupe.Index + " du projet est supposé climatisé alors qu'il n'est pas relié à un système de production de froid", l_RT_Data_Groupe);
                                }
                            }
                        }
                    }
                }
                // Releases the group map. It is not used after this point.
                l_GroupeIsConnectTo_CTA = null;
                #endregion

                // Vérification de la cohérence des connexions intergroupe et générateurs/intergeneration
                //Chaud
                foreach (COMETH_Data_Generation CurrentGeneration in l_COMETH_Data_Projet.Generation_Collection)
                {
                    // Runs once all generations are wired, so secondaries attached under any
                    // generation count.
                    foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud CurrentIntergroupeCh in CurrentGeneration.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        // Heat primaries added by mixed extensions must also have heat
                        // secondaries.
                        if (CurrentIntergroupeCh.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Une distribution intergroupe en chaud n'a pas été connecté à une distribution du groupe");
                        }
                    }
                    //froid
                    foreach (COMETH_Data_Distribution_Intergroupe_Froid CurrentIntergroupeFroid in CurrentGeneration.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        // Every cold primary needs at least one group cold secondary.
                        if (CurrentIntergroupeFroid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Une distribution intergroupe en froid n'a pas été connecté à une distribution du groupe");
                        }
                    }
                    // This includes DHW primaries added through the mixed networks' DHW role.
                    foreach (NORBEMEX_Data_Distribution_Intergroupe_ECS CurrentIntergroupeECS in CurrentGeneration.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
                    {
                        // An extension network whose secondary list was reset and never filled
                        // throws here.
                        if (CurrentIntergroupeECS.Dist_Second_ECS_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Une distribution intergroupe en ECS n'a pas été connecté à une distribution du groupe");
                        }
                    }

                }
            }


            // In modes other than Th_C and Th_EC, nothing is added to the PCAD or generation
            // collections, and only buildings are converted.
            return l_COMETH_Data_Projet;
        }
        #endregion

    }
}
