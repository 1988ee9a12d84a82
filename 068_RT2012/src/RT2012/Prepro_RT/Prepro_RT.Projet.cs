/*
 * Converts an input project into the calculation engine's project model and, in Th_C and Th_EC
 * modes, links every intergroup heating, cold, mixed and DHW network and every CTA network to the
 * generation or PCAD it names, checking consistency as it goes. Buildings are converted first,
 * then PCADs, then generations one at a time. Each generation is appended to the result before its
 * distributions are attached, because later lookups by Index and reads of
 * Generation_Collection[Count - 1] expect it to be there. The orientation lists of the result are
 * handed to every building, PCAD and generation conversion, so they all share the same two lists.
 * After every generation is done, project-wide passes check climatised groups and require each
 * stored primary to have at least one group secondary.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RT2012.Entree.Bat;
using COMETH.Data.Entree.Gen.Data_Generateur;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Entree.Dis;
using RT2012.Entree.Emi;
using RT2012.Entree.Ven;



using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;


using RT2012.Extensions.ExtensionsManager;
using COMETH;



namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        /// <summary>
        /// Converts a project into the engine's input model. Buildings are always converted.
        /// Generations, PCADs, intergroup distributions and CTA networks are linked only in Th_C
        /// and Th_EC modes. Any configuration that fails a check aborts the whole conversion with
        /// an RT_Data_Exception, so the caller never receives a partly linked model.
        /// </summary>
        internal COMETH_Data_Projet Convert_Data(RT_Data_Projet a_RT_Data_Projet)
        {
            // The result starts empty and is filled in place by the steps below. Its Ori_Alpha and
            // Ori_Beta lists are passed by reference to every nested conversion. Buildings, PCADs
            // and generations therefore read and write the same two lists, not separate copies.
            COMETH_Data_Projet l_Data = new COMETH_Data_Projet();

            //--------------------------------
            // COMETH Data_Projet
            //--------------------------------

            // Index
            l_Data.Index = a_RT_Data_Projet.Index;

            //Version
            l_Data.Version = typeof(RT_Data_Projet).Assembly.GetName().Version.ToString();  //Numéro de la version RT

            // Every building conversion and every later step reads mode, altitude and sensitivity
            // settings from Simu, so it must exist.
            if (a_RT_Data_Projet.Simu == null)
            {
                // The project object itself is passed as the object at fault. No conversion has
                // run yet when this throws, so there is no partly built result.
                throw new RT_Data_Exception("Le projet doit contenir un unique objet simulation.", a_RT_Data_Projet);
            }

            // Reading Count here means Batiment_Collection must not be null. An empty collection
            // is rejected before any building is converted, because every later pass walks
            // buildings, zones and groups to find the emitters that reference intergroup networks.
            if (a_RT_Data_Projet.Batiment_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Le projet doit contenir au moins un bâtiment.", a_RT_Data_Projet);
            }

            // Buildings are converted in collection order in every calculation mode. This runs
            // before any distribution is linked, so the building conversions do not depend on the
            // network checks below.
            foreach (RT_Data_Batiment l_Bat in a_RT_Data_Projet.Batiment_Collection)
            {
                // Each building gets the shared Simu, the result's orientation lists and the site
                // altitude. The returned building model is appended at once, so the building
                // collection of the result follows the input order.
                l_Data.Batiment_Collection.Add(Convert_Data(l_Bat, a_RT_Data_Projet.Simu, l_Data.Ori_Alpha, l_Data.Ori_Beta, a_RT_Data_Projet.Simu.Altitude));
            }

            // Everything in this block, including the later rule that every climatised group needs
            // cold, applies only to Th_C and Th_EC. In any other mode the result contains only the
            // converted buildings.
            if (a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C || a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {

                // Details des erreurs
                Dictionary<RT_Data_Groupe, System.Boolean> l_Groupe_Disposant_Dist_Froid = new Dictionary<RT_Data_Groupe, System.Boolean>();


                //-------------------------------------------------------
                // Distribution du chaud et du froid
                //-------------------------------------------------------

                // DISTRIBUTION ECS INTERGROUPE
                foreach (var l_PCAD in a_RT_Data_Projet.PCAD_Collection)
                {
                    // This runs before Convert_Data, so the converted PCAD reflects whatever it
                    // sets on the source object.
                    SetDeltaThetaRegBoucleSolaire(a_RT_Data_Projet, l_PCAD);
                    // The PCAD is converted with the same orientation lists, calculation mode and
                    // sensitivity study as the buildings. The assemblies used below to attach
                    // decentralised ballon secondaries are expected to come out of this
                    // conversion.
                    COMETH_Data_PCAD l_PCAD_Centralise = Convert_Data(l_PCAD, l_Data.Ori_Alpha, l_Data.Ori_Beta, a_RT_Data_Projet.Simu.Mode_Calcul_RT, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                    // The PCAD is stored before its ballons are linked. The CESCAI branch further
                    // down finds it again in PCAD_Collection through the distribution's Id_PCAD,
                    // and that lookup needs it to be present already.
                    l_Data.PCAD_Collection.Add(l_PCAD_Centralise);
                    // Both flags are declared once per PCAD, not per ballon. Once any ballon of
                    // this PCAD is linked, the checks below also pass for its later ballons.
                    System.Boolean l_Il_Existe_Un_Ballon_Relie_A_PCAD = false;
                    System.Boolean l_PCAD_Distribue_Une_Distribution_PCAD = false;
                    // Each decentralised ballon of this PCAD is matched against every DHW and
                    // heating emitter of every group in the project. The work therefore grows with
                    // the number of ballons times the number of emitters.
                    foreach (IRT_Data_Ballon_Decentralise l_Ballon in l_PCAD.Ballon_Decentralise_Collection)
                    {
                        foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
                        {
                            foreach (RT_Data_Zone l_Zone in l_Batiment.Zone_Collection)
                            {
                                foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                {
                                    // Each DHW emitter is tested twice. It is first compared with
                                    // this ballon through Id_Ballon, and then compared with every
                                    // intergroup DHW distribution through Id_Dist_Primaire.
                                    foreach (RT_Data_Emetteur_ECS l_Emetteur_ECS in l_Groupe.Emetteur_ECS_Collection)
                                    {
                                        // Distribution_Groupe_ECS is read with no null test. In
                                        // Th_C and Th_EC projects that have PCADs, every group DHW
                                        // emitter must therefore carry a group DHW distribution.
                                        if (l_Emetteur_ECS.Distribution_Groupe_ECS.Id_Ballon == l_Ballon.Index)
                                        {
                                            // The assembly is looked up by the ballon's Index. The
                                            // converted PCAD must therefore already hold an
                                            // assembly carrying that same index.
                                            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD l_Assemblage_Decentralise_PCAD = l_PCAD_Centralise.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(l_Ballon.Index);
                                            // The area starts at 0 and is always overwritten by
                                            // one of the two branches below, because the usage
                                            // test has an else.
                                            Double l_SHAB_AC = 0;
                                            // Residential usages size the DHW secondary on SHAB,
                                            // and all other usages on SURT. Either area is scaled
                                            // by the emitter's share Rat_em_e. For example, SHAB
                                            // 120 with Rat_em_e 0.25 gives 30.
                                            if (l_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || l_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle)
                                            {
                                                l_SHAB_AC = l_Groupe.SHAB * l_Emetteur_ECS.Rat_em_e;
                                            }
                                            else
                                            {
                                                // For a non-residential usage the group's SURT is
                                                // used instead. For example, SURT 400 with Rat_em_e
                                                // 0.5 gives 200.
                                                l_SHAB_AC = l_Groupe.SURT * l_Emetteur_ECS.Rat_em_e;
                                            }
                                            // The group DHW distribution is converted with the
                                            // zone usage and the scaled area. Two emitters of one
                                            // group that share a ballon each produce their own
                                            // converted secondary, each with its own area share.
                                            COMETH_Data_Distribution_Groupe_ECS l_DIST_GR_ECS = Convert_Data(l_Emetteur_ECS.Distribution_Groupe_ECS,
                                                l_Zone.Usage, l_SHAB_AC, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                            // Id_Em and Id_Gr are set after conversion, since the
                                            // conversion is given neither the emitter nor the
                                            // group. They tie the secondary back to the emitter
                                            // and group it came from.
                                            l_DIST_GR_ECS.Id_Em = l_Emetteur_ECS.Index;
                                            l_DIST_GR_ECS.Id_Gr = l_Groupe.Index;
                                            // The secondary goes into the DHW side of the assembly
                                            // found by the ballon's Index. That assembly belongs
                                            // to the converted PCAD, so the link is carried in the
                                            // returned model.
                                            l_Assemblage_Decentralise_PCAD.Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Add(l_DIST_GR_ECS);
                                            // Setting the flag here, inside the emitter loop,
                                            // means one matching emitter anywhere in the project
                                            // is enough to satisfy the ballon check for this PCAD.
                                            l_Il_Existe_Un_Ballon_Relie_A_PCAD = true;
                                        }

                                        // This scans every intergroup DHW distribution in the
                                        // project, not only those fed by this PCAD. Any emitter
                                        // pointing at any of them sets the flag.
                                        foreach (RT2012.Extensions.Distribution_Intergroupe_ECS.IRT_Data_Distribution_Intergroupe_ECS l_DIST_Intergroupe in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                                        {
                                            // Duplicate matches only set the same flag again. The
                                            // flag does not record which intergroup distribution
                                            // was matched.
                                            if (l_Emetteur_ECS.Distribution_Groupe_ECS.Id_Dist_Primaire == l_DIST_Intergroupe.Index)
                                            {
                                                l_PCAD_Distribue_Une_Distribution_PCAD = true;
                                            }
                                        }
                                    }

                                    // Heating emitters live in Emetteur_Collection, apart from DHW
                                    // emitters. Here Distribution_Groupe_Chaud is read directly,
                                    // so while PCADs are linked, every group heating emitter needs
                                    // one.
                                    foreach (RT_Data_Emetteur l_Emetteur in l_Groupe.Emetteur_Collection)
                                    {
                                        // Heating emitters can hang off a decentralised ballon
                                        // too. They go into the heating side of the same assembly
                                        // and also count as a link for the ballon.
                                        if (l_Emetteur.Distribution_Groupe_Chaud.Id_Ballon == l_Ballon.Index)
                                        {
                                            // This uses the same assembly lookup by ballon Index
                                            // as the DHW side. The heating and DHW secondaries of
                                            // one ballon therefore end up in the same assembly
                                            // object.
                                            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD l_Assemblage_Decentralise_PCAD = l_PCAD_Centralise.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(l_Ballon.Index);

                                            // Heating secondaries are converted with the
                                            // sensitivity study only. Unlike DHW, no usage or area
                                            // share is involved.
                                            COMETH_Data_Distribution_Groupe_Chaud l_DIST_GR_Chaud = Convert_Data(l_Emetteur.Distribution_Groupe_Chaud,
                                                a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                            l_DIST_GR_Chaud.Id_Em = l_Emetteur.Index;
                                            l_DIST_GR_Chaud.Id_Gr = l_Groupe.Index;
                                            // The heating secondary is appended under
                                            // Ges_Reg_Primaire_Chaud of the assembly's intergroup
                                            // heating part, so that object must already exist on
                                            // the converted assembly.
                                            l_Assemblage_Decentralise_PCAD.Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_DIST_GR_Chaud);
                                            l_Il_Existe_Un_Ballon_Relie_A_PCAD = true;
                                        }
                                    }
                                }
                            }
                        }

                        // The check runs after each ballon. The first ballon of a PCAD with no
                        // referencing emitter aborts conversion, unless an earlier ballon of the
                        // same PCAD already set the shared flag.
                        if (!l_Il_Existe_Un_Ballon_Relie_A_PCAD)
                        {
                            // The PCAD, not the ballon, is passed as the object at fault, so the
                            // message points to the production unit.
                            throw new RT_Data_Exception("La distribution d'ECS du groupe doit être reliée à un objet ballon décentralisé", l_PCAD);
                        }

                        // A CESCAI needs at least one group DHW emitter that references an
                        // intergroup DHW distribution through Id_Dist_Primaire.
                        if (l_PCAD.Type_PCAD == E_Type_PCAD.CESCAI && !l_PCAD_Distribue_Une_Distribution_PCAD)
                        {
                            // This applies only to CESCAI PCADs. For any other PCAD type, group
                            // DHW emitters need not reference an intergroup distribution.
                            throw new RT_Data_Exception("La distribution d'ECS du groupe doit être reliée à une distribution intergroupe", l_PCAD);
                        }
                    }


                    // A CESCAI must own at least one intergroup DHW distribution whose Id_PCAD is
                    // this PCAD's Index, and every such distribution must be a looped (Bouclage)
                    // network.
                    if (l_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
                    {
                        // This records whether any intergroup DHW distribution names this CESCAI
                        // through Id_PCAD. It is separate from the per-ballon flag above, which
                        // only looks at emitters' Id_Dist_Primaire references.
                        bool l_Dist_Int_Cdc = false;

                        // The whole project's intergroup DHW collection is scanned for each
                        // CESCAI. Built-in distributions and dynamic extensions are handled in
                        // separate branches.
                        foreach (IRT_Data_Distribution_Intergroupe_ECS l_DIST_ECS_Intergroupe in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                        {
                            if (l_DIST_ECS_Intergroupe.Id_PCAD == l_PCAD.Index)
                            {
                                // A built-in distribution is converted here and added to the
                                // PCAD's centralised assembly. If its Id_Gen also matches a
                                // generation, the generation pass below converts it again for that
                                // generation.
                                if (l_DIST_ECS_Intergroupe is RT_Data_Distribution_Intergroupe_ECS)
                                {
                                    if ((l_DIST_ECS_Intergroupe as RT_Data_Distribution_Intergroupe_ECS).Type_Reseau_Intergroupe_ECS !=
                                        RT_Type_Reseau_ECS.Bouclage)
                                    {
                                        // The message names Type_Reseau_Intergroupe_ECS as the
                                        // property at fault, and the distribution as the object.
                                        throw new RT_Data_Exception("La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé",
                                            l_DIST_ECS_Intergroupe as RT_Data_Distribution_Intergroupe_ECS,
                                            "Type_Reseau_Intergroupe_ECS");
                                    }
                                    // The target PCAD is found through Id_PCAD, which equals
                                    // l_PCAD.Index here. The distribution therefore lands on the
                                    // PCAD converted just above.
                                    l_Data.PCAD_Collection.GetElementAtIndex(l_DIST_ECS_Intergroupe.Id_PCAD).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(
                                        Convert_Data(l_DIST_ECS_Intergroupe as RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                                    // The flag is set only after the distribution has been
                                    // attached, so an unlooped distribution throws before it can
                                    // satisfy the rule.
                                    l_Dist_Int_Cdc = true;
                                }
                                else if (l_DIST_ECS_Intergroupe is IData_Distribution_Intergroupe_ECS_Extension)
                                {
                                    // The extension's network type is read through the common
                                    // interface. The same looped-network rule applies as for
                                    // built-in distributions.
                                    if ((l_DIST_ECS_Intergroupe as IRT_Data_Distribution_Intergroupe_ECS).Type_Reseau_Intergroupe_ECS !=
                                        RT_Type_Reseau_ECS.Bouclage)
                                    {
                                        // Extensions have no object to point at in the message, so
                                        // their Name is written into the text instead.
                                        throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_DIST_ECS_Intergroupe.Name + "\n " +
                                            "La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé");
                                    }

                                    // An extension is attached only if its runtime type is
                                    // registered with the ExtensionsManager. An unregistered
                                    // extension still sets l_Dist_Int_Cdc, so it satisfies the "at
                                    // least one" rule without appearing in the model.
                                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(l_DIST_ECS_Intergroupe.GetType()))
                                    {
                                        // A registered extension is cast to the engine's
                                        // distribution type and stored itself, not a converted
                                        // copy. It is placed in the centralised assembly of the
                                        // PCAD named by Id_PCAD.
                                        l_Data.PCAD_Collection.GetElementAtIndex(l_DIST_ECS_Intergroupe.Id_PCAD).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(
                                            l_DIST_ECS_Intergroupe as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                    }


                                    // This is set whether or not the extension was registered and
                                    // stored.
                                    l_Dist_Int_Cdc = true;
                                }
                            }
                        }

                        // un montage cescai doit disposer d'une distrib intergr ecs
                        if (!l_Dist_Int_Cdc)
                        {
                            // The check comes after the full scan, so a CESCAI with no owned
                            // intergroup DHW distribution fails even when all its ballons are
                            // linked.
                            throw new RT_Data_Exception("Il manque une distribution intergroupe d'ECS dans votre CESCAI", l_PCAD);
                        }
                    }
                } // fin Centralise PCAD


                // STOCKAGE ET GENERATION
                if (a_RT_Data_Projet.Generation_Collection.Count == 0 && a_RT_Data_Projet.PCAD_Collection.Count == 0)
                {
                    // This rejects a Th_C or Th_EC project that has neither generations nor PCADs.
                    // The PCAD pass above has already run over an empty collection by then, so it
                    // has done nothing.
                    throw new RT_Data_Exception("Veuillez mettre une génération ou une PCAD dans votre projet", a_RT_Data_Projet);
                }

                // Generation Collection
                {
                    // Each generation is processed fully before the next one starts, from DHW
                    // primaries through heating, mixed, cold and CTA networks to the final
                    // connection rule. The per-generation flags declared inside the loop depend on
                    // that.
                    foreach (RT_Data_Generation l_Generation in a_RT_Data_Projet.Generation_Collection)
                    {
                        // As for PCADs, this runs before conversion so the converted generation
                        // sees its effect.
                        SetDeltaThetaRegBoucleSolaire(a_RT_Data_Projet, l_Generation);
                        // The generation is converted with the same orientation lists, mode and
                        // sensitivity study as PCADs. l_Generation_Centralise is used directly for
                        // heating and cold attachments, while the DHW and CTA code looks the
                        // generation up again by Index.
                        COMETH_Data_Generation l_Generation_Centralise = Convert_Data(l_Generation, l_Data.Ori_Alpha, l_Data.Ori_Beta,
                            a_RT_Data_Projet.Simu.Mode_Calcul_RT, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                        // The converted generation is appended last. Every later
                        // Generation_Collection[Count - 1] in this iteration therefore refers to
                        // this generation.
                        l_Data.Generation_Collection.Add(l_Generation_Centralise);;

                        // The per-generation flags are reset for each generation. The final
                        // connection rule is judged generation by generation.
                        bool l_Dist_Primaire_ECS = false;
                        // This is set when some group DHW emitter references a DHW primary of this
                        // generation. Only this flag, and not l_Dist_Primaire_ECS, counts toward
                        // the final rule that a generation must serve something.
                        bool l_Dist_SECOND_ECS_A_Und_Gr = false;
                        // This is set when one of this generation's generators can supply DHW. It
                        // is tested only once DHW primaries have actually been stored on the
                        // generation.
                        bool l_est_connecte_a_une_dist_primaire_ECS = false;

                        // On lit les distributions primaires d'ECS
                        foreach (IRT_Data_Distribution_Intergroupe_ECS l_DIS_PRI_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                        {
                            // Si aucun générateur n'est associé à une dist intergroupe, on le signale à l'utilisateur
                            if (l_DIS_PRI_ECS.Id_Gen <= 0 && l_DIS_PRI_ECS.Id_PCAD <= 0)
                            {
                                // For a built-in distribution, the message names the
                                // Id_Gen/Id_PCAD pair as the property at fault.
                                if (l_DIS_PRI_ECS is RT_Data_Distribution_Intergroupe_ECS)
                                {
                                    throw new RT_Data_Exception("Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur",
                                        l_DIS_PRI_ECS as RT_Data_Distribution_Intergroupe_ECS, "Id_Gen/Id_PCAD");
                                }

                                // The check is repeated for every generation. A distribution with
                                // neither link therefore fails while the first generation is
                                // processed, whatever that generation is.
                                if (l_DIS_PRI_ECS is IData_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_DIS_PRI_ECS.Name + "\n " +
                                        "Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                                }
                            }

                            // A distribution linked only to a PCAD, or to another generation, is
                            // skipped here. Only an Id_Gen equal to this generation's Index
                            // attaches it.
                            if (l_DIS_PRI_ECS.Id_Gen == l_Generation.Index)
                            {
                                // This marks that the generation has at least one DHW primary. The
                                // generator check further down is guarded by this flag.
                                l_Dist_Primaire_ECS = true;
                                // Built-in distributions are converted before being stored.
                                // Extensions are stored as they are.
                                if (l_DIS_PRI_ECS is RT_Data_Distribution_Intergroupe_ECS)
                                {
                                    // The generation is fetched by Id_Gen, which here equals
                                    // l_Generation.Index, so this adds to the generation appended
                                    // just above.
                                    l_Data.Generation_Collection.GetElementAtIndex(l_DIS_PRI_ECS.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(Convert_Data(l_DIS_PRI_ECS as RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                                }
                                else if (l_DIS_PRI_ECS is IData_Distribution_Intergroupe_ECS_Extension)
                                {
                                    // An unregistered extension sets l_Dist_Primaire_ECS but is
                                    // not stored on the generation. Its Dist_Second_ECS_Collection
                                    // is also left as it was.
                                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(l_DIS_PRI_ECS.GetType()))
                                    {
                                        (l_DIS_PRI_ECS as NORBEMEX_Data_Distribution_Intergroupe_ECS).Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                        // The registered extension first receives an empty
                                        // secondary list, so only the secondaries linked in this
                                        // pass end up on it. It is then stored on the generation
                                        // found by Id_Gen.
                                        l_Data.Generation_Collection.GetElementAtIndex(l_DIS_PRI_ECS.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(l_DIS_PRI_ECS as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                    }
                                }

                                // Every group DHW emitter of the project is scanned for a
                                // reference to this primary, whatever building or zone it sits in.
                                foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
                                {
                                    foreach (RT_Data_Zone l_Zone in l_Batiment.Zone_Collection)
                                    {
                                        foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                        {
                                            foreach (RT_Data_Emetteur_ECS l_Emetteur in l_Groupe.Emetteur_ECS_Collection)
                                            {
                                                // Group DHW distributions attach to their primary
                                                // through Id_Dist_Primaire matching the intergroup
                                                // Index.
                                                if (l_Emetteur.Distribution_Groupe_ECS.Id_Dist_Primaire == l_DIS_PRI_ECS.Index)
                                                {
                                                    // The flag is set before the lookup and conversion,
                                                    // so a matching emitter counts toward the final
                                                    // connection rule even if a later step throws.
                                                    l_Dist_SECOND_ECS_A_Und_Gr = true;
                                                    // The primary is re-read by its Index from the
                                                    // generation's collection. The distribution just
                                                    // added must carry an Index equal to the source's
                                                    // Index for this lookup to find it.
                                                    NORBEMEX_Data_Distribution_Intergroupe_ECS l_Dist_Int =
                                                        l_Data.Generation_Collection.GetElementAtIndex(l_DIS_PRI_ECS.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(l_DIS_PRI_ECS.Index);
                                                    // The area rule is the same as for PCAD ballons:
                                                    // SHAB for residential usages, SURT otherwise, times
                                                    // Rat_em_e.
                                                    Double l_SHAB_AC = 0;
                                                    // This is the same residential test as on the PCAD
                                                    // side, so SHAB is used only for
                                                    // Residentiel_collectif and Maison_individuelle.
                                                    if (l_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || l_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle)
                                                    {
                                                        l_SHAB_AC = l_Groupe.SHAB * l_Emetteur.Rat_em_e;
                                                    }
                                                    else
                                                    {
                                                        l_SHAB_AC = l_Groupe.SURT * l_Emetteur.Rat_em_e;
                                                    }

                                                    // Each matching emitter yields its own converted
                                                    // secondary, carrying its own area share.
                                                    COMETH_Data_Distribution_Groupe_ECS l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_ECS, l_Zone.Usage,
                                                        l_SHAB_AC, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                    l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                    // The secondary is added through the looked-up
                                                    // primary stored on the generation, so it appears in
                                                    // the returned model and counts in the final
                                                    // empty-secondary check.
                                                    l_Dist_Int.Dist_Second_ECS_Collection.Add(l_Dist_Gr);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        // Both l_Dist_Primaire_Chaud and l_Dist_SECOND_CHAUD_A_Und_Gr are set by
                        // any heating or mixed primary that names this generation.
                        // l_est_connect_a_une_dist_primaire_chaude is set only by a
                        // heating-capable generator.
                        bool l_Dist_Primaire_Chaud = false;
                        bool l_Dist_SECOND_CHAUD_A_Und_Gr = false;
                        bool l_est_connect_a_une_dist_primaire_chaude = false;
                        // The first heating primary matched to this generation fixes
                        // l_Type_Prim_Connecte_A_Ce_Gene. Later primaries are checked against that
                        // first type. Until a match is found, the type defaults to Fictif_HT.
                        bool l_un_type_de_gestion_du_primaire_dont_etre_trouve = true;
                        RT_Type_Prim l_Type_Prim_Connecte_A_Ce_Gene = RT_Type_Prim.Fictif_HT;
                        // This is the design temperature of the heating primaries. It stays 0
                        // unless it is computed after the heating and mixed scans.
                        double theta_max_dim = 0;

                        // On lit les distributions primaires de chaud
                        foreach (IRT_Data_Distribution_Intergroupe_Chaud l_DIS_PRI_CH in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                        {
                            // Si aucun générateur n'est associé à une dist intergroupe, on le signale à l'utilisateur
                            if (l_DIS_PRI_CH.Id_Gen <= 0)
                            {
                                // For built-in heating primaries, the message names Id_Gen as the
                                // property at fault.
                                if (l_DIS_PRI_CH is RT_Data_Distribution_Intergroupe_Chaud)
                                {
                                    throw new RT_Data_Exception("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur",
                                        l_DIS_PRI_CH as RT_Data_Distribution_Intergroupe_Chaud, "Id_Gen");
                                }

                                // Extensions get their Name in the message instead. A heating
                                // primary of neither runtime type passes this test silently.
                                if (l_DIS_PRI_CH is IData_Distribution_Intergroupe_Chaud_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_DIS_PRI_CH.Name + "\n " +
                                        "Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                                }
                            }

                            // Id_Gen is compared with the source generation's Index, not with its
                            // position in the collection.
                            if (l_DIS_PRI_CH.Id_Gen == l_Generation.Index)
                            {
                                l_Dist_Primaire_Chaud = true;
                                // A matching heating primary counts as serving a group, whether or
                                // not any emitter actually references it. The empty-secondary case
                                // is rejected only at the end of the method.
                                l_Dist_SECOND_CHAUD_A_Und_Gr = true;

                                if (l_un_type_de_gestion_du_primaire_dont_etre_trouve)
                                {
                                    // For example, primaries HT then Fictif_BT keep HT as the
                                    // reference and both pass the family check. Fictif_HT then HT
                                    // keeps Fictif_HT, and the family check throws on the second.
                                    l_Type_Prim_Connecte_A_Ce_Gene = l_DIS_PRI_CH.Type_Prim;
                                    l_un_type_de_gestion_du_primaire_dont_etre_trouve = false;
                                }

                                if (l_DIS_PRI_CH is RT_Data_Distribution_Intergroupe_Chaud)
                                {
                                    // The built-in primary is converted and added to
                                    // l_Generation_Centralise, the same object stored in
                                    // Generation_Collection, so no lookup is needed.
                                    l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(Convert_Data(l_DIS_PRI_CH as RT_Data_Distribution_Intergroupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                                }
                                else if (l_DIS_PRI_CH is IData_Distribution_Intergroupe_Chaud_Extension)
                                {
                                    // An unregistered heating extension still sets the flags and
                                    // the reference type, but it is not stored. Its secondaries
                                    // then find no stored primary under its Index.
                                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeChaud().ContainsKey(l_DIS_PRI_CH.GetType()))
                                    {
                                        NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Gen_Pri_Dyn = l_DIS_PRI_CH as NORBEMEX_Data_Distribution_Intergroupe_Chaud;
                                        // A registered dynamic primary receives a fresh regulation
                                        // object. Secondaries added below go into that object's
                                        // Dist_Second_Chaud_Collection.
                                        l_Dist_Gen_Pri_Dyn.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
                                        // The extension object itself is stored in the heating
                                        // collection of the generation.
                                        l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(l_Dist_Gen_Pri_Dyn);
                                    }
                                }

                                foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
                                {
                                    foreach (RT2012.Entree.Bat.RT_Data_Zone l_Zone in l_Batiment.Zone_Collection)
                                    {
                                        foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                        {
                                            // Emitters placed directly on a group are handled
                                            // here. Emitters on mouth-ducts are handled in the
                                            // loop after this one.
                                            foreach (RT_Data_Emetteur l_Emetteur in l_Groupe.Emetteur_Collection)
                                            {
                                                // An emitter may have no heating distribution
                                                // (null). Such emitters are skipped, not rejected.
                                                if (l_Emetteur.Distribution_Groupe_Chaud != null && l_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_DIS_PRI_CH.Index)
                                                {
                                                    // Vérification de cohérence : type hydraulique comparé aux fictif
                                                    if (l_DIS_PRI_CH.Type_Prim == RT_Type_Prim.Fictif_HT &&
                                                        l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        // A Fictif_HT primary may not feed a hydraulic group
                                                        // network. This is the first mismatch tested.
                                                        throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_DIS_PRI_CH.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    // Vérification de cohérence : type fictif comparé aux hydrauliques.
                                                    if (l_DIS_PRI_CH.Type_Prim == RT_Type_Prim.Fictif_BT &&
                                                        l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                    {
                                                        // A Fictif_BT primary may not feed a Partie_Commune
                                                        // secondary. An HT primary is held to the same rule
                                                        // just below.
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_CH.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    if (l_DIS_PRI_CH.Type_Prim == RT_Type_Prim.HT &&
                                                        l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_CH.Index + ". Les deux doivent être du même type.");
                                                    }

                                                    // The stored primary is found again by the source
                                                    // primary's Index. For a registered extension, this
                                                    // is the extension object that was stored above.
                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Int =
                                                        l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_DIS_PRI_CH.Index);
                                                    // The secondary is converted only after all three
                                                    // type checks pass, so a mismatched emitter never
                                                    // reaches the model.
                                                    COMETH_Data_Distribution_Groupe_Chaud l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                    l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                    // The secondary joins the primary's regulation
                                                    // object. For a dynamic primary, this is the fresh
                                                    // one created above.
                                                    l_Dist_Int.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_Dist_Gr);
                                                }
                                            }

                                            // Emitters can also sit on ventilation mouth-ducts.
                                            // Their secondaries are flagged with the duct's Index
                                            // so later checks can separate supply-air emission
                                            // from room-air emission.
                                            foreach (RT_Data_Bouche_Conduit l_BoucheConduit in l_Groupe.Bouche_Conduit_Collection)
                                            {
                                                // Only mouth-ducts of the current group are scanned,
                                                // and each duct's own emitter list is walked.
                                                foreach (RT_Data_Emetteur l_Emetteur in l_BoucheConduit.Emetteur_Collection)
                                                {
                                                    // The reprise check sits inside the emitter loop. A
                                                    // Reprise mouth-duct is rejected only when it
                                                    // actually carries at least one emitter.
                                                    if (l_BoucheConduit.Type_Bouche_Conduit == E_Type_Bouche_Conduit.Reprise)
                                                    {
                                                        // This check is not tied to the current primary. A
                                                        // Reprise duct that carries emitters therefore
                                                        // throws as soon as any matching heating primary is
                                                        // processed.
                                                        throw new RT_Data_Exception("Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.", l_BoucheConduit);
                                                    }

                                                    // This is the same null-tolerant match on
                                                    // Id_Dist_1re as for emitters placed directly on the
                                                    // group.
                                                    if (l_Emetteur.Distribution_Groupe_Chaud != null && l_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_DIS_PRI_CH.Index)
                                                    {
                                                        // Vérification de cohérence : type hydraulique comparé aux fictif
                                                        if (l_DIS_PRI_CH.Type_Prim == RT_Type_Prim.Fictif_HT &&
                                                            l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_DIS_PRI_CH.Index + ". Les deux doivent être du même type.");
                                                        }
                                                        // Vérification de cohérence : type fictif comparé aux hydrauliques
                                                        if (l_DIS_PRI_CH.Type_Prim == RT_Type_Prim.Fictif_BT &&
                                                            l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_CH.Index + ". Les deux doivent être du même type.");
                                                        }
                                                        if (l_DIS_PRI_CH.Type_Prim == RT_Type_Prim.HT &&
                                                            l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_CH.Index + ". Les deux doivent être du même type.");
                                                        }

                                                        NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Int =
                                                            l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_DIS_PRI_CH.Index);
                                                        COMETH_Data_Distribution_Groupe_Chaud l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                        l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                        l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                        // These two fields mark the secondary as supply-air
                                                        // emission through a specific duct. The RT_2_F
                                                        // consistency check further down compares
                                                        // IsConnectedToBoucheConduit across the secondaries
                                                        // of a primary.
                                                        l_Dist_Gr.IsConnectedToBoucheConduit = true;
                                                        l_Dist_Gr.IdBoucheConduit = l_BoucheConduit.Index;
                                                        // After this, the primary may hold both room-air and
                                                        // duct secondaries. Only the RT_2_F check decides
                                                        // whether that mix is allowed.
                                                        l_Dist_Int.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_Dist_Gr);
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }

                                // This enforces one family per generation. If the first primary
                                // was Fictif_HT, every one must be Fictif_HT. Otherwise each must
                                // be Fictif_BT or HT, and those two may be mixed.
                                if (l_Type_Prim_Connecte_A_Ce_Gene == RT_Type_Prim.Fictif_HT)
                                {
                                    // For example, a Fictif_HT reference with a later Fictif_BT
                                    // primary throws.
                                    if (l_DIS_PRI_CH.Type_Prim != RT_Type_Prim.Fictif_HT)
                                    {
                                        // This is checked after the primary's secondaries were
                                        // attached, so the rejected primary has already been added
                                        // to the generation when the exception is thrown.
                                        throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération", l_Generation);
                                    }
                                }
                                else
                                {
                                    // For example, with an HT reference, a Fictif_BT primary
                                    // passes and a Fictif_HT one throws.
                                    if (l_DIS_PRI_CH.Type_Prim != RT_Type_Prim.Fictif_BT && l_DIS_PRI_CH.Type_Prim != RT_Type_Prim.HT)
                                    {
                                        throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération", l_Generation);
                                    }
                                }
                            }
                        }


                        // Mixed (heating plus DHW) intergroup distributions exist only as dynamic
                        // extensions. This loop treats their heating side, and the loop after the
                        // heating checks treats their DHW side.
                        foreach (IRT_Data_Distribution_Intergroupe_Mixte l_DIS_PRI_Mixte in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                        {
                            // Si aucun générateur n'est associé à une dist intergroupe, on le signale à l'utilisateur
                            if (l_DIS_PRI_Mixte.Id_Gen <= 0)
                            {
                                // A mixed distribution must name a generator here, even though the
                                // DHW pass below would also accept an Id_PCAD.
                                throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_DIS_PRI_Mixte.Name + "\n " +
                                    "Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                            }

                            // Mixed primaries that name another generation are skipped here and
                            // picked up when that generation is processed.
                            if (l_DIS_PRI_Mixte.Id_Gen == l_Generation.Index)
                            {
                                // A mixed primary counts as a heating primary. It therefore
                                // satisfies the final connection rule and enters the same
                                // type-family check as plain heating primaries.
                                l_Dist_Primaire_Chaud = true;
                                l_Dist_SECOND_CHAUD_A_Und_Gr = true;

                                if (l_un_type_de_gestion_du_primaire_dont_etre_trouve)
                                {
                                    l_Type_Prim_Connecte_A_Ce_Gene = l_DIS_PRI_Mixte.Type_Prim;
                                    l_un_type_de_gestion_du_primaire_dont_etre_trouve = false;
                                }

                                // Only mixed extensions are stored. A mixed primary of any other
                                // runtime type sets the flags and the reference type but is not
                                // attached.
                                if (l_DIS_PRI_Mixte is IData_Distribution_Intergroupe_Mixte_Extension)
                                {
                                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(l_DIS_PRI_Mixte.GetType()))
                                    {
                                        // The mixed object is stored in the heating collection
                                        // through its heating type. The DHW pass below stores the
                                        // same object in the DHW collection, so one object sits in
                                        // both.
                                        NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Gen_Pri_Dyn = l_DIS_PRI_Mixte as NORBEMEX_Data_Distribution_Intergroupe_Chaud;
                                        // Its regulation object is replaced, so the heating
                                        // secondary list starts empty for this pass.
                                        l_Dist_Gen_Pri_Dyn.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
                                        l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(l_Dist_Gen_Pri_Dyn);
                                    }
                                }

                                foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
                                {
                                    foreach (RT2012.Entree.Bat.RT_Data_Zone l_Zone in l_Batiment.Zone_Collection)
                                    {
                                        foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                        {
                                            foreach (RT_Data_Emetteur l_Emetteur in l_Groupe.Emetteur_Collection)
                                            {
                                                // Heating emitters link to a mixed primary through
                                                // Id_Dist_1re, exactly as they do for plain heating
                                                // primaries.
                                                if (l_Emetteur.Distribution_Groupe_Chaud != null && l_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_DIS_PRI_Mixte.Index)
                                                {
                                                    // Vérification de cohérence : type hydraulique comparé aux fictif
                                                    if (l_DIS_PRI_Mixte.Type_Prim == RT_Type_Prim.Fictif_HT &&
                                                        l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_DIS_PRI_Mixte.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    // Vérification de cohérence : type fictif comparé aux hydrauliques.
                                                    if (l_DIS_PRI_Mixte.Type_Prim == RT_Type_Prim.Fictif_BT &&
                                                        l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Mixte.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    if (l_DIS_PRI_Mixte.Type_Prim == RT_Type_Prim.HT &&
                                                        l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Mixte.Index + ". Les deux doivent être du même type.");
                                                    }

                                                    // The lookup by Index in the heating collection
                                                    // finds the mixed object stored above, if it was
                                                    // registered.
                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Int =
                                                        l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_DIS_PRI_Mixte.Index);
                                                    COMETH_Data_Distribution_Groupe_Chaud l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                    l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                    l_Dist_Int.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_Dist_Gr);
                                                }
                                            }

                                            // Mouth-duct emitters are linked to the mixed primary
                                            // exactly as for plain heating primaries, including
                                            // the Reprise rejection.
                                            foreach (RT_Data_Bouche_Conduit l_BoucheConduit in l_Groupe.Bouche_Conduit_Collection)
                                            {
                                                foreach (RT_Data_Emetteur l_Emetteur in l_BoucheConduit.Emetteur_Collection)
                                                {
                                                    if (l_BoucheConduit.Type_Bouche_Conduit == E_Type_Bouche_Conduit.Reprise)
                                                    {
                                                        throw new RT_Data_Exception("Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.", l_BoucheConduit);
                                                    }

                                                    if (l_Emetteur.Distribution_Groupe_Chaud != null && l_Emetteur.Distribution_Groupe_Chaud.Id_Dist_1re == l_DIS_PRI_Mixte.Index)
                                                    {
                                                        // Vérification de cohérence : type hydraulique comparé aux fictif
                                                        if (l_DIS_PRI_Mixte.Type_Prim == RT_Type_Prim.Fictif_HT &&
                                                            l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de chauffage hydraulique du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_DIS_PRI_Mixte.Index + ". Les deux doivent être du même type.");
                                                        }
                                                        // Vérification de cohérence : type fictif comparé aux hydrauliques
                                                        if (l_DIS_PRI_Mixte.Type_Prim == RT_Type_Prim.Fictif_BT &&
                                                            l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Mixte.Index + ". Les deux doivent être du même type.");
                                                        }
                                                        if (l_DIS_PRI_Mixte.Type_Prim == RT_Type_Prim.HT &&
                                                            l_Emetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Partie_Commune)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de chauffage fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Chaud.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Mixte.Index + ". Les deux doivent être du même type.");
                                                        }

                                                        NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Int =
                                                            l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(l_DIS_PRI_Mixte.Index);
                                                        COMETH_Data_Distribution_Groupe_Chaud l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                        l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                        l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                        l_Dist_Gr.IsConnectedToBoucheConduit = true;
                                                        l_Dist_Gr.IdBoucheConduit = l_BoucheConduit.Index;
                                                        l_Dist_Int.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(l_Dist_Gr);
                                                    }
                                                }
                                            }

                                            // This runs for each group visited and covers every
                                            // heating primary already stored on this generation.
                                            // Among the RT_2_F secondaries of one primary, all
                                            // must share the same IsConnectedToBoucheConduit
                                            // value. The first such secondary sets the reference
                                            // value, and any later one that differs throws.
                                            foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Prim in l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                                            {
                                                // Null means no RT_2_F secondary has been seen yet
                                                // for this primary. It is reset for each primary.
                                                System.Boolean? l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent = null;
                                                // The secondaries are walked in insertion order, so
                                                // the first RT_2_F secondary that was added sets the
                                                // reference value.
                                                for (int i = 0; i <= l_Dist_Prim.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count - 1; i++)
                                                {
                                                    // Only RT_2_F secondaries take part. Secondaries of
                                                    // any other type may mix room-air and duct emission
                                                    // freely.
                                                    if (l_Dist_Prim.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].Type_2nd == RT_Type_2nd.RT_2_F)
                                                    {
                                                        if (l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent.HasValue) // On connecte un nouveau secondaire en CH
                                                        {
                                                            // For example, a room-air RT_2_F secondary followed
                                                            // by a duct RT_2_F secondary on the same primary
                                                            // compares false with true and throws.
                                                            if (!(l_Dist_Prim.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].IsConnectedToBoucheConduit ==
                                                                l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent))
                                                            {
                                                                throw new RT_Data_Exception("Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                            }
                                                        }

                                                        // After a successful comparison the value is
                                                        // reassigned to itself, so in effect it changes only
                                                        // on the first RT_2_F secondary.
                                                        l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent =
                                                            l_Dist_Prim.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].IsConnectedToBoucheConduit;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }

                                // This is the same family rule as for plain heating primaries,
                                // applied to the mixed primary just processed.
                                if (l_Type_Prim_Connecte_A_Ce_Gene == RT_Type_Prim.Fictif_HT)
                                {
                                    if (l_DIS_PRI_Mixte.Type_Prim != RT_Type_Prim.Fictif_HT)
                                    {
                                        // Unlike the heating version, this exception is given no
                                        // object, so only the message identifies the problem.
                                        throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                    }
                                }
                                else
                                {
                                    if (l_DIS_PRI_Mixte.Type_Prim != RT_Type_Prim.Fictif_BT && l_DIS_PRI_Mixte.Type_Prim != RT_Type_Prim.HT)
                                    {
                                        throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                    }
                                }
                            }
                        }

                        // Le générateur est-il connecté à des distributions secondaires de chaud ?
                        bool l_Distribution_Secondaire_De_Chaud_Est_Connectee = false;
                        // A generation with an upstream source of type Primaire_Chaud is exempt
                        // from the rule that a Fictif_HT primary needs an unconnected generator.
                        foreach (IRT_Data_Source_Amont AmontEau in l_Generation.Source_Amont_Collection)
                        {
                            // Only the generation's own upstream sources are read, and the scan
                            // stops at the first Primaire_Chaud.
                            if (AmontEau.Source_Amont_Eau == RT_Source_Amont_Eau.Primaire_Chaud)
                            {
                                l_Distribution_Secondaire_De_Chaud_Est_Connectee = true;
                                break;
                            }
                        }

                        // From here on, generators are read from the last converted generation,
                        // which is this one (see the append above).
                        if (l_Dist_SECOND_CHAUD_A_Und_Gr)
                        {
                            // The heating generator checks run only when this generation has at
                            // least one heating or mixed primary. The generators come from the
                            // last converted generation.
                            foreach (NORBEMEX_Data_Generateur l_Generateur in l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                // Resistance and reversible heat pumps count as heating
                                // generators. With a Fictif_HT primary they must have no
                                // downstream fluid (NonConnecte). With Fictif_BT or HT they must
                                // have one, except for electric generators and stove/insert
                                // generators.
                                if (l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance || l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT || l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible || l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante)
                                {
                                    // A directly heating-capable generator marks the generation
                                    // connected, and then faces the fictive or hydraulic rule.
                                    l_est_connect_a_une_dist_primaire_chaude = true;

                                    // For example, with a Fictif_HT reference, a resistance
                                    // generator whose Id_Fl_Aval is set throws, unless the
                                    // generation has a Primaire_Chaud upstream source.
                                    if (l_Type_Prim_Connecte_A_Ce_Gene == RT_Type_Prim.Fictif_HT && !l_Distribution_Secondaire_De_Chaud_Est_Connectee)
                                    {
                                        if (l_Generateur.Id_Fl_Aval != E_Id_Fluide.NonConnecte)
                                        {
                                            throw new RT_Data_Exception("Une distribution intergroupe de chauffage fictive doit être connectée à un générateur de chauffage fictif");
                                        }
                                    }
                                    else
                                        if ((l_Type_Prim_Connecte_A_Ce_Gene == RT_Type_Prim.Fictif_BT || l_Type_Prim_Connecte_A_Ce_Gene == RT_Type_Prim.HT))
                                    {

                                        // For example, with an HT reference, a reversible heat
                                        // pump left NonConnecte throws, but a
                                        // COMETH_Data_Generateur_Electrique in Resistance mode
                                        // left NonConnecte passes.
                                        if ((l_Generateur.Id_Fl_Aval == E_Id_Fluide.NonConnecte) && !(l_Generateur is COMETH_Data_Generateur_Electrique) && !(l_Generateur is COMETH_Data_Generateur_Poele_Insert))
                                        {
                                            throw new RT_Data_Exception("Une distribution intergroupe de chauffage hydraulique doit être connectée à un générateur de chauffage hydraulique");
                                        }
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                                {
                                    // Ballon assemblies are classified by the operating mode of
                                    // their exchanger generators. Index 0 is the base or source,
                                    // and index 1 is the backup or storage where it exists. The
                                    // collection must therefore hold at least one element, or two
                                    // for Base_et_Appoint and AS_Ballon.
                                    RT_Types_Fonctionnements_Generateur fig = (l_Generateur as COMETH_Data_Assemblage_Ballon_BaseSeule).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    // In a base-only assembly, Resistance,
                                    // Resistance_Marche_Continue_DT or
                                    // Pac_Reversible_Temperature_Constante at index 0 counts as
                                    // heating, while Pac_Reversible does not. Assemblies never
                                    // face the downstream-fluid rule.
                                    switch (fig)
                                    {
                                        case RT_Types_Fonctionnements_Generateur.Resistance:
                                        case RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT:
                                        case RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante:
                                            l_est_connect_a_une_dist_primaire_chaude = true;
                                            break;
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                                {
                                    RT_Types_Fonctionnements_Generateur Base = (l_Generateur as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    RT_Types_Fonctionnements_Generateur Appoint = (l_Generateur as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                    // The base is tested first, using the same three modes as for
                                    // base-only assemblies.
                                    switch (Base)
                                    {
                                        case RT_Types_Fonctionnements_Generateur.Resistance:
                                        case RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT:
                                        case RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante:
                                            l_est_connect_a_une_dist_primaire_chaude = true;
                                            break;
                                        default:
                                            // The backup is consulted only when the base is not
                                            // heating-capable, so either one is enough.
                                            switch (Appoint)
                                            {
                                                case RT_Types_Fonctionnements_Generateur.Resistance:
                                                case RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT:
                                                case RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante:
                                                    l_est_connect_a_une_dist_primaire_chaude = true;
                                                    break;
                                            }
                                            break;
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                                {
                                    RT_Types_Fonctionnements_Generateur Source = (l_Generateur as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    RT_Types_Fonctionnements_Generateur Stockage = (l_Generateur as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                    // For AS ballon assemblies, only the two resistance modes
                                    // count, at the source or at the storage. Heat-pump modes do
                                    // not count here.
                                    switch (Source)
                                    {
                                        case RT_Types_Fonctionnements_Generateur.Resistance:
                                        case RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT:
                                            l_est_connect_a_une_dist_primaire_chaude = true;
                                            break;
                                        default:
                                            if (Stockage == RT_Types_Fonctionnements_Generateur.Resistance ||
                                                     Stockage == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                            {
                                                l_est_connect_a_une_dist_primaire_chaude = true;
                                            }
                                            break;
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                                {
                                    // Instantaneous AS assemblies are judged on their source
                                    // alone, and only the resistance modes count.
                                    RT_Types_Fonctionnements_Generateur Source = (l_Generateur as COMETH_Data_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    if (Source == RT_Types_Fonctionnements_Generateur.Resistance ||
                                             Source == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                    {
                                        l_est_connect_a_une_dist_primaire_chaude = true;
                                    }
                                }
                                else if (l_Generateur is IData_Production_Stockage_Extension)
                                {
                                    // The cast to NORBEMEX_Data_Assemblage_Ballon assumes that
                                    // every storage extension is such an assembly. The loop stops
                                    // at the first qualifying exchanger.
                                    foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon l_Generateur_Echangeur in (l_Generateur as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection)
                                    {
                                        // For dynamic storage extensions, only
                                        // Resistance_Marche_Continue_DT among their exchanger
                                        // generators makes them count as heating.
                                        if (l_Generateur_Echangeur.IGenerateur_ECS.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT) // Juste la résistance marche continue EN | DT)
                                        {
                                            l_est_connect_a_une_dist_primaire_chaude = true;
                                            break;
                                        }
                                    }
                                }
                            }
                            // The rule fires only when the project has at least one intergroup
                            // heating distribution of the non-mixed kind. A generation fed only by
                            // mixed distributions is not held to it.
                            if (!l_est_connect_a_une_dist_primaire_chaude && !(a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection.Count == 0))
                            {
                                // For example, a project with one plain intergroup heating
                                // distribution and a generation whose only generator is a ballon
                                // with a heat-pump base throws here.
                                throw new RT_Data_Exception("Une distribution intergroupe de chauffage est présente sans être connectée à une génération de chauffage");
                            }
                            // S'il y a des distributions primaires chaudes 
                            if (!(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count == 0))
                            {
                                // The last stored primary decides whether a design temperature is
                                // computed. If it is a built-in distribution with Type_Prim not
                                // RT_2_F, or an extension that is not Fictif_HT, the value is
                                // computed over the whole collection. Otherwise theta_max_dim
                                // stays 0.
                                if (l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is
                                    COMETH_Data_Distribution_Intergroupe_Chaud)
                                {
                                    // The type test reads Type_Prim against an RT_Type_2nd value,
                                    // and the result decides whether the design temperature is
                                    // computed.
                                    if (((l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] as
                                        COMETH_Data_Distribution_Intergroupe_Chaud).Type_Prim != RT_Type_2nd.RT_2_F))
                                    {
                                        // With theta_max_dim left at 0, the checks against it
                                        // below pass for any non-negative generation or generator
                                        // temperature.
                                        theta_max_dim = Calcul_Theta_Max_Distribution_Primaire_Ch(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                                    }
                                }
                                else if (l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is
                                    IData_Distribution_Intergroupe_Chaud_Extension && (l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] as
                                    IRT_Data_Distribution_Intergroupe_Chaud).Type_Prim != RT_Type_Prim.Fictif_HT)
                                {
                                    // For extensions, the design temperature is computed whenever
                                    // the last stored primary is not Fictif_HT.
                                    theta_max_dim = Calcul_Theta_Max_Distribution_Primaire_Ch(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                                }

                                // The temperature checks apply only to generators that are
                                // directly heating-capable. Ballon assemblies and extensions are
                                // not checked here.
                                foreach (NORBEMEX_Data_Generateur l_Generateur in l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                                {
                                    if (l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance ||
                                        l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT ||
                                        l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible ||
                                        l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante)
                                    {
                                        // The cast assumes every generator with these operating
                                        // modes implements IData_Service_Chauffage.
                                        Double theta_max_av = (l_Generateur as IData_Service_Chauffage).Theta_max_av_IGen;

                                        // In constant-mean-temperature management, the water
                                        // temperature must lie inside both ranges. It may not
                                        // exceed the generator's maximum, and it may not fall
                                        // below the distributions' design temperature. For
                                        // example, a generator maximum of 55 with Theta_Wm_Ch 60
                                        // throws, and so does Theta_Wm_Ch 45 with a design
                                        // temperature of 50. Generators with no downstream fluid
                                        // are exempt.
                                        if (l_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Constante &&
                                            l_Generateur.Id_Fl_Aval != E_Id_Fluide.NonConnecte)
                                        {
                                            // For example, a generator maximum of 55 with
                                            // Theta_Wm_Ch 50 passes this test.
                                            if (theta_max_av < l_Generation.Theta_Wm_Ch)
                                            {
                                                throw new RT_Data_Exception("Chauffage: Plage de fonctionnement de la génération incohérente avec celles des générateurs",
                                                l_Generation, "Theta_Wm_Ch");
                                            }
                                            // For example, Theta_Wm_Ch 50 with a design
                                            // temperature of 45 passes, and with the default of 0,
                                            // any non-negative Theta_Wm_Ch passes.
                                            if (l_Generation.Theta_Wm_Ch < theta_max_dim)
                                            {
                                                throw new RT_Data_Exception("Chauffage: Plage de fonctionnement des distributions incohérente avec celle de la génération",
                                                l_Generation, "Theta_Wm_Ch");
                                            }
                                        }
                                        // When the temperature follows the distribution network,
                                        // only the generator's maximum is compared with the design
                                        // temperature. For example, 55 < 60 throws.
                                        if (l_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution &&
                                             l_Generateur.Id_Fl_Aval != E_Id_Fluide.NonConnecte && theta_max_av < theta_max_dim)
                                        {
                                            // The message quotes both temperatures, so the user
                                            // sees, for example, a maximum of 55 against a design
                                            // value of 60.
                                            throw new RT_Data_Exception("Chauffage: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution : " +
                                                "Theta_Max_Gen=" + theta_max_av + "°C < " +
                                                "Theta_Dep_Dim_Ch=" + theta_max_dim + "°C");
                                        }
                                    }
                                }
                            }
                        }
                        // FIN DISTRIBUTIONS PRIMAIRES DE CHAUFFAGE.


                        // DISTRIBUTIONS PRIMAIRES MIXTES
                        foreach (IRT_Data_Distribution_Intergroupe_Mixte l_DIS_PRI_Mixte in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                        {
                            // Si aucun générateur n'est associé à une dist intergroupe, on le signale à l'utilisateur
                            if (l_DIS_PRI_Mixte.Id_Gen <= 0 && l_DIS_PRI_Mixte.Id_PCAD <= 0)
                            {
                                // This is the same missing-link check as for DHW primaries, with
                                // the extension's Name in the message.
                                throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + l_DIS_PRI_Mixte.Name + "\n " +
                                    "Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                            }

                            // A mixed primary that names only a PCAD is not handled by this pass.
                            if (l_DIS_PRI_Mixte.Id_Gen == l_Generation.Index)
                            {
                                // A mixed distribution on this generation counts as a DHW primary
                                // too. Its DHW secondaries are attached through the ECS interface
                                // of the same object.
                                l_Dist_Primaire_ECS = true;

                                if (l_DIS_PRI_Mixte is IData_Distribution_Intergroupe_Mixte_Extension)
                                {
                                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(l_DIS_PRI_Mixte.GetType()))
                                    {
                                        (l_DIS_PRI_Mixte as NORBEMEX_Data_Distribution_Intergroupe_ECS).Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                        // The same mixed object is stored again, now in the DHW
                                        // collection and through its DHW type, with an empty
                                        // secondary list.
                                        l_Data.Generation_Collection.GetElementAtIndex(l_DIS_PRI_Mixte.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(l_DIS_PRI_Mixte as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                    }
                                }

                                foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
                                {
                                    foreach (RT_Data_Zone l_Zone in l_Batiment.Zone_Collection)
                                    {
                                        foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                        {
                                            foreach (RT_Data_Emetteur_ECS l_Emetteur in l_Groupe.Emetteur_ECS_Collection)
                                            {
                                                // Distribution_Groupe_ECS is read with no null test,
                                                // as in the DHW primary pass.
                                                if (l_Emetteur.Distribution_Groupe_ECS.Id_Dist_Primaire == l_DIS_PRI_Mixte.Index)
                                                {
                                                    l_Dist_SECOND_ECS_A_Und_Gr = true;
                                                    // The primary is found by the mixed object's Index
                                                    // in the DHW collection of the generation named by
                                                    // Id_Gen.
                                                    NORBEMEX_Data_Distribution_Intergroupe_ECS l_Dist_Int =
                                                        l_Data.Generation_Collection.GetElementAtIndex(l_DIS_PRI_Mixte.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(l_DIS_PRI_Mixte.Index);
                                                    Double l_SHAB_AC = 0;
                                                    if (l_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || l_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle)
                                                    {
                                                        l_SHAB_AC = l_Groupe.SHAB * l_Emetteur.Rat_em_e;
                                                    }
                                                    else
                                                    {
                                                        l_SHAB_AC = l_Groupe.SURT * l_Emetteur.Rat_em_e;
                                                    }

                                                    COMETH_Data_Distribution_Groupe_ECS l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_ECS, l_Zone.Usage,
                                                        l_SHAB_AC, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                    l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                    // The area share follows the same SHAB or SURT rule
                                                    // as for plain DHW primaries.
                                                    l_Dist_Int.Dist_Second_ECS_Collection.Add(l_Dist_Gr);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }


                        // DHW generators are those in Resistance_DT or
                        // Resistance_Marche_Continue_DT mode, either directly or through a ballon
                        // assembly's exchangers. A direct one must have a downstream fluid.
                        if (l_Dist_Primaire_ECS)
                        {
                            // The generators are read from the last converted generation, which is
                            // the current one.
                            foreach (NORBEMEX_Data_Generateur l_Generateur in l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                // The two modes that make a generator DHW-capable are
                                // Resistance_DT and Resistance_Marche_Continue_DT. The plain
                                // Resistance mode used for heating does not count.
                                if (l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                    l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                {
                                    l_est_connecte_a_une_dist_primaire_ECS = true;
                                    // A direct DHW generator with no downstream fluid is rejected
                                    // at once, before the overall connection test.
                                    if (l_Generateur.Id_Fl_Aval == E_Id_Fluide.NonConnecte)
                                    {
                                        throw new RT_Data_Exception("Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                                {
                                    // A base-only assembly counts when its index-0 generator is in
                                    // either DHW mode. Assemblies are not held to the
                                    // downstream-fluid rule.
                                    RT_Types_Fonctionnements_Generateur fig = (l_Generateur as COMETH_Data_Assemblage_Ballon_BaseSeule).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;

                                    if (fig == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                          fig == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                    {
                                        l_est_connecte_a_une_dist_primaire_ECS = true;
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                                {
                                    RT_Types_Fonctionnements_Generateur Base = (l_Generateur as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    RT_Types_Fonctionnements_Generateur Appoint = (l_Generateur as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                    // A base-and-backup assembly counts if either its base or its
                                    // backup is in a DHW mode.
                                    if (Base == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                        Base == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT ||
                                        Appoint == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                        Appoint == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                    {
                                        l_est_connecte_a_une_dist_primaire_ECS = true;
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                                {
                                    RT_Types_Fonctionnements_Generateur Source = (l_Generateur as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    RT_Types_Fonctionnements_Generateur Stockage = (l_Generateur as COMETH_Data_Assemblage_Ballon_AS_Ballon).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;

                                    // An AS ballon assembly counts if either its source or its
                                    // storage is in a DHW mode.
                                    if (Source == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                         Source == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT ||
                                         Stockage == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                         Stockage == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                    {
                                        l_est_connecte_a_une_dist_primaire_ECS = true;
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                                {
                                    RT_Types_Fonctionnements_Generateur Source = (l_Generateur as COMETH_Data_Assemblage_Ballon_AS_Instantane).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                    // An instantaneous AS assembly is judged on its source only.
                                    if (Source == RT_Types_Fonctionnements_Generateur.Resistance_DT ||
                                         Source == RT_Types_Fonctionnements_Generateur.Resistance_Marche_Continue_DT)
                                    {
                                        l_est_connecte_a_une_dist_primaire_ECS = true;
                                    }
                                }
                            }
                            // The rule fires only if this generation actually stores DHW
                            // primaries. An unregistered extension sets l_Dist_Primaire_ECS
                            // without adding one, and so does not trigger it.
                            if (!l_est_connecte_a_une_dist_primaire_ECS && !(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Count == 0))
                            {
                                // For example, a generation holding one stored DHW primary whose
                                // only generators are heat pumps throws here.
                                throw new RT_Data_Exception("Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                            }
                        }


                        // Cold flags: l_Dist_Primaire_Froid and l_Dist_SECOND_FROID_A_Und_Gr are
                        // set by a matching cold primary.
                        // l_Dist_Primaire_Froid_Desservant_Groupe_Climatise is set by a CTA or
                        // direct-cooling link.
                        bool l_Dist_Primaire_Froid = false;
                        bool l_Dist_SECOND_FROID_A_Und_Gr = false;
                        bool l_Dist_Primaire_Froid_Desservant_Groupe_Climatise = false;
                        bool l_est_connecte_a_une_dist_primaire_froid = false;
                        bool l_un_type_de_gestion_du_primaire_dont_etre_trouve_froid = true;
                        RT_Type_Prim l_Type_Prim_Connecte_A_Ce_Gene_froid = RT_Type_Prim.Fictif_HT;
                        // theta_min_dim starts at 100, so with no computed value the "greater than
                        // design temperature" checks below pass for any temperature up to 100.
                        double theta_min_dim = 100;
                        int num_prim_froid = 0;

                        // Cold intergroup distributions have only the built-in type. There is no
                        // extension branch here.
                        foreach (RT_Data_Distribution_Intergroupe_Froid l_DIS_PRI_Froid in a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                        {
                            // Si aucun générateur n'est associé à une dist intergroupe, on le signale à l'utilisateur
                            if (l_DIS_PRI_Froid.Id_Gen <= 0)
                            {
                                // Every cold primary must name a generator. Unlike DHW, Id_PCAD is
                                // not an alternative here.
                                throw new RT_Data_Exception("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur",
                                   l_DIS_PRI_Froid, "Id_Gen");
                            }

                            // Only cold primaries whose Id_Gen is this generation's Index are
                            // converted and attached.
                            if (l_DIS_PRI_Froid.Id_Gen == l_Generation.Index)
                            {
                                l_Dist_Primaire_Froid = true;
                                l_Dist_SECOND_FROID_A_Und_Gr = true;

                                if (l_un_type_de_gestion_du_primaire_dont_etre_trouve_froid)
                                {
                                    // The first matching cold primary fixes the cold reference
                                    // family, independently of the heating reference.
                                    l_Type_Prim_Connecte_A_Ce_Gene_froid = l_DIS_PRI_Froid.Type_Prim;
                                    l_un_type_de_gestion_du_primaire_dont_etre_trouve_froid = false;
                                }

                                // Built-in cold primaries are always converted and stored. No
                                // extension registry is consulted.
                                l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Add(Convert_Data(l_DIS_PRI_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                                foreach (RT_Data_Batiment l_Batiment in a_RT_Data_Projet.Batiment_Collection)
                                {
                                    foreach (RT2012.Entree.Bat.RT_Data_Zone l_Zone in l_Batiment.Zone_Collection)
                                    {
                                        foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                        {
                                            // Les émetteurs et distributions en froid ne sont pas obligatoires
                                            // Cependant la distribution du Froid doit être non nulle même si les Distr et Em n'ont pas été créés
                                            if (!l_Groupe_Disposant_Dist_Froid.ContainsKey(l_Groupe))
                                            {
                                                // Registration happens for every group visited,
                                                // before any emitter is tested. Once a cold primary
                                                // matches any generation, every group in the project
                                                // becomes a key.
                                                l_Groupe_Disposant_Dist_Froid.Add(l_Groupe, false);
                                            }

                                            foreach (RT_Data_Emetteur l_Emetteur in l_Groupe.Emetteur_Collection)
                                            {
                                                // A null cold distribution is skipped. Only emitters
                                                // whose Id_Dist_1re equals the cold primary's Index
                                                // are linked.
                                                if (l_Emetteur.Distribution_Groupe_Froid != null && l_Emetteur.Distribution_Groupe_Froid.Id_Dist_1re == l_DIS_PRI_Froid.Index)
                                                {
                                                    // The lookup and the conversion both happen before
                                                    // the type checks below. A mismatch therefore throws
                                                    // after conversion but before anything is attached.
                                                    NORBEMEX_Data_Distribution_Intergroupe_Froid l_Dist_Int =
                                                        l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(l_DIS_PRI_Froid.Index);
                                                    COMETH_Data_Distribution_Groupe_Froid l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                    // Vérification de cohérence : type hydraulique comparé aux fictif
                                                    if (l_DIS_PRI_Froid.Type_Prim == RT_Type_Prim.Fictif_HT &&
                                                        l_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                    {
                                                        // This is the same pairing rule as for heating: a
                                                        // Fictif_HT cold primary may not feed a hydraulic
                                                        // group network.
                                                        throw new RT_Data_Exception("La distribution de refroidissement hydraulique du groupe d'Index " + l_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_DIS_PRI_Froid.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    // Vérification de cohérence : type fictif comparé aux hydrauliques.
                                                    if (l_DIS_PRI_Froid.Type_Prim == RT_Type_Prim.Fictif_BT &&
                                                        l_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Partie_Commune)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Froid.Index + ". Les deux doivent être du même type.");
                                                    }
                                                    if (l_DIS_PRI_Froid.Type_Prim == RT_Type_Prim.HT &&
                                                        l_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Partie_Commune)
                                                    {
                                                        throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Froid.Index + ". Les deux doivent être du même type.");
                                                    }

                                                    l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                    l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                    // The cold secondary joins the regulation object of
                                                    // the converted cold primary found by Index.
                                                    l_Dist_Int.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(l_Dist_Gr);
                                                    // Marking true records that the group really has a
                                                    // cold secondary. The final check does not read this
                                                    // value.
                                                    l_Groupe_Disposant_Dist_Froid[l_Groupe] = true;
                                                }
                                            }

                                            // Mouth-duct emitters with cold distributions are
                                            // linked here. Unlike heating, Reprise ducts are not
                                            // rejected in the cold pass.
                                            foreach (RT_Data_Bouche_Conduit l_BoucheConduit in l_Groupe.Bouche_Conduit_Collection)
                                            {
                                                foreach (RT_Data_Emetteur l_Emetteur in l_BoucheConduit.Emetteur_Collection)
                                                {
                                                    if (l_Emetteur.Distribution_Groupe_Froid != null && l_Emetteur.Distribution_Groupe_Froid.Id_Dist_1re == l_DIS_PRI_Froid.Index)
                                                    {
                                                        // Vérification de cohérence : type hydraulique comparé aux fictif
                                                        if (l_DIS_PRI_Froid.Type_Prim == RT_Type_Prim.Fictif_HT &&
                                                            l_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de refroidissement hydraulique du groupe d'Index " + l_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution fictive inter-groupes d'Index " + l_DIS_PRI_Froid.Index + ". Les deux doivent être du même type.");
                                                        }
                                                        // Vérification de cohérence : type fictif comparé aux hydrauliques
                                                        if (l_DIS_PRI_Froid.Type_Prim == RT_Type_Prim.Fictif_BT &&
                                                            l_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Partie_Commune)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Froid.Index + ". Les deux doivent être du même type.");
                                                        }
                                                        if (l_DIS_PRI_Froid.Type_Prim == RT_Type_Prim.HT &&
                                                            l_Emetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Partie_Commune)
                                                        {
                                                            throw new RT_Data_Exception("La distribution de refroidissement fictive  du groupe d'Index " + l_Emetteur.Distribution_Groupe_Froid.Index + " est reliée à une distribution hydraulique inter-groupes d'Index " + l_DIS_PRI_Froid.Index + ". Les deux doivent être du même type.");
                                                        }

                                                        NORBEMEX_Data_Distribution_Intergroupe_Froid l_Dist_Int =
                                                            l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(l_DIS_PRI_Froid.Index);
                                                        COMETH_Data_Distribution_Groupe_Froid l_Dist_Gr = Convert_Data(l_Emetteur.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                        l_Dist_Gr.Id_Em = l_Emetteur.Index;
                                                        l_Dist_Gr.Id_Gr = l_Groupe.Index;
                                                        // These two fields mark supply-air cold emission
                                                        // through a specific duct, for the RT_2_F check
                                                        // below.
                                                        l_Dist_Gr.IsConnectedToBoucheConduit = true;
                                                        l_Dist_Gr.IdBoucheConduit = l_BoucheConduit.Index;
                                                        l_Dist_Int.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(l_Dist_Gr);
                                                        l_Groupe_Disposant_Dist_Froid[l_Groupe] = true;
                                                    }
                                                }
                                            }

                                            // This is the same rule as for heating: among the
                                            // RT_2_F cold secondaries of one primary, supply-air
                                            // and room-air emission may not be mixed.
                                            foreach (COMETH_Data_Distribution_Intergroupe_Froid l_Dist_Prim in l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                                            {
                                                // Null means no RT_2_F cold secondary has been seen
                                                // yet for this primary.
                                                System.Boolean? l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent = null;
                                                for (int i = 0; i <= l_Dist_Prim.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count - 1; i++)
                                                {
                                                    if (l_Dist_Prim.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[i].Type_2nd == RT_Type_2nd.RT_2_F)
                                                    {
                                                        if (l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent.HasValue)
                                                        {
                                                            if (!(l_Dist_Prim.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[i].IsConnectedToBoucheConduit ==
                                                                    l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent))
                                                            {
                                                                throw new RT_Data_Exception("Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                            }
                                                        }

                                                        l_Sec_Connecter_A_Une_Emiss_Dist_Air_Vent =
                                                            l_Dist_Prim.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[i].IsConnectedToBoucheConduit;
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }

                                // This is the same one-family-per-generation rule as for heating,
                                // applied to cold primaries.
                                if (l_Type_Prim_Connecte_A_Ce_Gene_froid == RT_Type_Prim.Fictif_HT)
                                {
                                    // For example, a Fictif_HT cold reference with a later HT cold
                                    // primary throws.
                                    if (l_DIS_PRI_Froid.Type_Prim != RT_Type_Prim.Fictif_HT)
                                    {
                                        throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                    }
                                }
                                else
                                {
                                    // With a Fictif_BT or HT cold reference, only those two types
                                    // are accepted for later cold primaries.
                                    if (l_DIS_PRI_Froid.Type_Prim != RT_Type_Prim.Fictif_BT && l_DIS_PRI_Froid.Type_Prim != RT_Type_Prim.HT)
                                    {
                                        throw new RT_Data_Exception("Des distributions intergroupes de types différents sont connectées à une même génération");
                                    }
                                }
                            }
                            num_prim_froid = (num_prim_froid + 1);
                        }

                        // Le générateur est-il connecté à des distributions secondaires de froid ?
                        if (l_Dist_SECOND_FROID_A_Und_Gr)
                        {
                            // Ballon assemblies are flattened into their exchanger generators so
                            // the heat-pump checks below see the generators inside them.
                            System.Collections.Generic.List<NORBEMEX_Data_Generateur> ListeGenerateur = new List<NORBEMEX_Data_Generateur>();

                            foreach (NORBEMEX_Data_Generateur l_Generateur in l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                // Base-only and base-and-backup assemblies contribute each
                                // exchanger's generator instead of themselves, so heat pumps
                                // inside them are tested below.
                                if (l_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                                {
                                    foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon l_Echangeur in (l_Generateur as COMETH_Data_Assemblage_Ballon_BaseSeule).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                    {
                                        ListeGenerateur.Add(l_Echangeur.IGenerateur_ECS);
                                    }
                                }
                                else if (l_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                                {
                                    foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon l_Echangeur in (l_Generateur as COMETH_Data_Assemblage_Ballon_Base_et_Appoint).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                    {
                                        ListeGenerateur.Add(l_Echangeur.IGenerateur_ECS);
                                    }
                                }
                                else
                                {
                                    ListeGenerateur.AddRange(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection);
                                }
                            }

                            // Every entry of the flattened list is tested.
                            foreach (NORBEMEX_Data_Generateur l_Generateur in ListeGenerateur)
                            {
                                // Water-water and reversible heat pumps count as cooling
                                // generators. The fictive/hydraulic rule mirrors heating and
                                // reuses the heating upstream-source exemption.
                                if (l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Eau_Eau ||
                                    l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible ||
                                    l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante)
                                {
                                    // A cooling-capable generator marks the generation connected,
                                    // and then faces the fictive or hydraulic rule.
                                    l_est_connecte_a_une_dist_primaire_froid = true;

                                    // For example, with a Fictif_HT cold reference, a reversible
                                    // heat pump whose Id_Fl_Aval is set throws, unless the heating
                                    // upstream-source exemption applies.
                                    if (l_Type_Prim_Connecte_A_Ce_Gene_froid == RT_Type_Prim.Fictif_HT && !l_Distribution_Secondaire_De_Chaud_Est_Connectee)
                                    {
                                        if (l_Generateur.Id_Fl_Aval != E_Id_Fluide.NonConnecte)
                                        {
                                            throw new RT_Data_Exception("Une distribution intergroupe de refroidissement fictive doit être connectée à un générateur de refroidissement fictif");
                                        }
                                    }
                                    else
                                        if (l_Type_Prim_Connecte_A_Ce_Gene_froid == RT_Type_Prim.Fictif_BT || l_Type_Prim_Connecte_A_Ce_Gene_froid == RT_Type_Prim.HT)
                                    {
                                        // Unlike heating, no electric or stove exemption exists
                                        // here, so any cooling heat pump left NonConnecte under a
                                        // Fictif_BT or HT reference throws.
                                        if (l_Generateur.Id_Fl_Aval == E_Id_Fluide.NonConnecte)
                                        {
                                            throw new RT_Data_Exception("Une distribution intergroupe de refroidissement hydraulique doit être connectée à un générateur de refroidissement hydraulique");
                                        }
                                    }
                                }
                            }

                            // This fires only when the project has cold intergroup distributions
                            // and none of this generation's generators is a cooling heat pump.
                            if (!l_est_connecte_a_une_dist_primaire_froid && !(a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection.Count == 0))
                            {
                                // For example, a generation with a cold primary but only
                                // resistance generators throws here.
                                throw new RT_Data_Exception("Une distribution intergroupe de refroidissement doit être connectée à un générateur de refroidissement");
                            }

                            if (!(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count == 0))
                            {
                                // The design temperature is computed only when the last stored
                                // cold primary is not RT_2_F. Otherwise it stays at 100.
                                if (l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection[l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count - 1].Type_Prim != RT_Type_2nd.RT_2_F)
                                {
                                    // The cold design temperature is computed over all cold
                                    // primaries of this generation. It serves as the upper bound
                                    // for Theta_Wm_Fr and the generator minimum.
                                    theta_min_dim = Calcul_Theta_Max_Distribution_Primaire_Fr(l_Data.Generation_Collection[l_Data.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection);
                                }

                                foreach (NORBEMEX_Data_Generateur l_Generateur in ListeGenerateur)
                                {
                                    if (l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Eau_Eau ||
                                        l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible ||
                                        l_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Pac_Reversible_Temperature_Constante)
                                    {
                                        // The cast assumes these heat pumps implement
                                        // IData_Service_Refroidissement.
                                        Double theta_min_av = (l_Generateur as IData_Service_Refroidissement).Theta_min_av_IGen;
                                        // These checks mirror heating with the directions
                                        // reversed. The generation's cold water temperature may
                                        // not be below the generator's minimum, and may not be
                                        // above the distributions' design temperature. For
                                        // example, a minimum of 7 with Theta_Wm_Fr 5 throws.
                                        if (l_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Constante &&
                                            l_Generateur.Id_Fl_Aval != E_Id_Fluide.NonConnecte)
                                        {
                                            // For example, a generator minimum of 7 with
                                            // Theta_Wm_Fr 9 passes this test.
                                            if (theta_min_av > l_Generation.Theta_Wm_Fr)
                                            {
                                                throw new RT_Data_Exception("Refroidissement: plage de fonctionnement de la génération incompatible avec celle des générateurs",
                                                    l_Generation, "Theta_Wm_Fr");
                                            }
                                            // For example, Theta_Wm_Fr 12 with a design
                                            // temperature of 10 throws.
                                            if (l_Generation.Theta_Wm_Fr > theta_min_dim)
                                            {
                                                throw new RT_Data_Exception("Refroidissement: plage de fonctionnement des distributions incohérente avec celle de la génération",
                                                    l_Generation, "Theta_Wm_Fr");
                                            }
                                        }

                                        // For example, a generator minimum of 7 with a design
                                        // temperature of 6 throws, and with 8 it passes.
                                        if (l_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Reseau_Distribution &&
                                            l_Generateur.Id_Fl_Aval != E_Id_Fluide.NonConnecte &&
                                            theta_min_av > theta_min_dim)
                                        {
                                            // The message quotes both temperatures, the generator
                                            // minimum first and then the design value.
                                            throw new RT_Data_Exception("Refroidissement: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution: " +
                                                "Theta_Min_Gen=" + theta_min_av + "°C > " +
                                                "Theta_Dep_Dim_Fr=" + theta_min_dim + "°C");
                                        }
                                    }
                                }
                            }
                        }
                        // Fin distribution primaire de froid


                        //-------------------------------------------------
                        // Distribution primaire de ventilation et froid
                        //-------------------------------------------------
                        foreach (RT_Data_Batiment l_Bat in a_RT_Data_Projet.Batiment_Collection)
                        {
                            // CTA checks run once per generation over every ventilation in the
                            // project. A faulty unit therefore fails while the first generation is
                            // processed, whatever Id_Gen it names.
                            foreach (RT_Data_Zone l_Zone in l_Bat.Zone_Collection)
                            {
                                foreach (IRT_Data_Ventilation_Mecanique l_Data_VM in l_Zone.Ventilation_Mecanique_Collection)
                                {
                                    // Dynamic ventilation extensions skip all CTA checks and
                                    // links.
                                    if (!(l_Data_VM is IData_Ventilation_Mecanique_Extension))
                                    {
                                        // The cast to RT_Data_Ventilation_Mecanique assumes every
                                        // non-extension ventilation is that class.
                                        if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count > 0) // Centrale de traitement d'air chaud -> il faut que la centrale possède des batteries chaudes
                                        {
                                            // Only double-flow CTA types may carry hot CTA
                                            // distributions. Any other type with hot CTA
                                            // distributions is rejected.
                                            if (l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA || l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA_Variable)
                                            {
                                                // Verification des batteries
                                                bool L_Batterie_Antigel_Present = true;
                                                // Each flag becomes false as soon as one hot CTA
                                                // distribution has the same flag value as the unit.
                                                // For example, a unit with Is_Antigel Oui whose
                                                // distributions all have Non throws.
                                                bool L_Batterie_Prechaud_Present = true;
                                                bool L_Batterie_Humidification_Present = true;
                                                foreach (RT_Data_Distribution_CTA_Chaud l_Dist_CTA_Chaud in (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                {
                                                    if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Antigel == l_Dist_CTA_Chaud.Is_Antigel)
                                                    {
                                                        L_Batterie_Antigel_Present = false;
                                                    }

                                                    if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Prechaud == l_Dist_CTA_Chaud.Is_Prechaud)
                                                    {
                                                        L_Batterie_Prechaud_Present = false;
                                                    }
                                                    if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_ChaudHR == l_Dist_CTA_Chaud.Is_ChaudHR)
                                                    {
                                                        L_Batterie_Humidification_Present = false;
                                                    }
                                                }
                                                // This throws when no distribution matched the
                                                // unit's Is_Antigel value.
                                                if (L_Batterie_Antigel_Present == true)
                                                {
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'antigel", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, "Is_Antigel");
                                                }
                                                if (L_Batterie_Prechaud_Present == true)
                                                {
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de la batterie de préchaud", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, "Is_Prechaud");
                                                }
                                                if (L_Batterie_Humidification_Present == true)
                                                {
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air et vos distributions ne sont pas en accord du point de vue de l'humidification", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, "Is_ChaudHR");
                                                }

                                                // Verification que pas plusieurs dist soient sur une meme batterie ou fonction pour une CTA
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count == 2)
                                                {
                                                    // With two distributions, a function carried by both
                                                    // of them is rejected.
                                                    if (((((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Antigel == RT_Oui_Non.Oui) &&
                                                              ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Antigel == RT_Oui_Non.Oui))
                                                        || (((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Prechaud == RT_Oui_Non.Oui) &&
                                                                ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Prechaud == RT_Oui_Non.Oui))
                                                        ||
                                                       (((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_ChaudHR == RT_Oui_Non.Oui) &&
                                                                ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_ChaudHR == RT_Oui_Non.Oui))))
                                                    {
                                                        throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                    }
                                                }
                                                else if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count == 3)
                                                {
                                                    // With three distributions, a function the unit
                                                    // lacks may appear on none of them. When the unit
                                                    // has it, the XOR of the three flags is true when
                                                    // one or all three carry it. So exactly two carrying
                                                    // it, or none, throws.
                                                    if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Antigel == RT_Oui_Non.Non)
                                                    {
                                                        // When the unit lacks antigel, any distribution
                                                        // carrying it throws.
                                                        foreach (RT_Data_Distribution_CTA_Chaud dist_CTA in (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                        {
                                                            if ((dist_CTA).Is_Antigel == RT_Oui_Non.Oui)
                                                            {
                                                                throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                            }
                                                        }
                                                    }
                                                    else if (!(((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Antigel == RT_Oui_Non.Oui) ^
                                                              ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Antigel == RT_Oui_Non.Oui) ^
                                                              ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[2].Is_Antigel == RT_Oui_Non.Oui)))
                                                    {
                                                        // For example, antigel flags Oui, Oui, Non give a
                                                        // false XOR and throw, while Oui, Non, Non pass.
                                                        throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                    }

                                                    if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Prechaud ==
                                                        RT_Oui_Non.Non)
                                                    {
                                                        // The same two-way rule as for antigel, applied to
                                                        // the preheat battery.
                                                        foreach (RT_Data_Distribution_CTA_Chaud dist_CTA in (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                        {
                                                            if ((dist_CTA).Is_Prechaud ==
                                                                RT_Oui_Non.Oui)
                                                            {
                                                                throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                            }
                                                        }
                                                    }
                                                    else if (!(((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_Prechaud == RT_Oui_Non.Oui) ^
                                                              ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[1].Is_Prechaud == RT_Oui_Non.Oui) ^
                                                              ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[2].Is_Prechaud == RT_Oui_Non.Oui)))
                                                    {
                                                        throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                    }

                                                    if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_ChaudHR == RT_Oui_Non.Non)
                                                    {
                                                        // The same rule again, applied to humidification.
                                                        foreach (RT_Data_Distribution_CTA_Chaud dist_CTA in (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                        {
                                                            if ((dist_CTA).Is_ChaudHR == RT_Oui_Non.Oui)
                                                            {
                                                                throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                            }
                                                        }
                                                    }
                                                    else if (!(((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[0].Is_ChaudHR == RT_Oui_Non.Oui) ^
                                                              (((RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique)l_Data_VM).Distribution_CTA_Chaud_Collection[1].Is_ChaudHR == RT_Oui_Non.Oui) ^
                                                              ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection[2].Is_ChaudHR == RT_Oui_Non.Oui))
                                                        )
                                                    {
                                                        throw new RT_Data_Exception("Plusieurs distributions de la même CTA ont été définies avec la même fonction (préchauffage, antigel ou humidification). Il ne peut y avoir au plus qu'une distribution pour chacune de ces fonctions", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                    }
                                                }
                                                else if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection.Count > 3)
                                                {
                                                    // Four or more hot distributions on one unit are
                                                    // rejected. A single distribution gets only the
                                                    // match checks above.
                                                    throw new RT_Data_Exception("Il y a plus de 3 distributions de chaud pour la même CTA. Il ne peut y en avoir qu'au maximum 3 (préchauffage, humidification et antigel).", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection);
                                                }

                                                foreach (RT_Data_Distribution_CTA_Chaud l_Distribution_CTA_Chaud in (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Chaud_Collection)
                                                {
                                                    // Group registration runs once per hot distribution,
                                                    // but the ContainsKey test keeps one entry per
                                                    // group.
                                                    foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                                    {
                                                        // Groups in the same zone as a unit with hot CTA
                                                        // distributions are registered here too. A group
                                                        // gets true if one of its mouth-ducts points to a
                                                        // DF_CTA unit of the zone.
                                                        if (!l_Groupe_Disposant_Dist_Froid.ContainsKey(l_Groupe))
                                                        {
                                                            l_Groupe_Disposant_Dist_Froid.Add(l_Groupe, false);
                                                        }

                                                        foreach (RT_Data_Bouche_Conduit l_Bouche_Conduit in l_Groupe.Bouche_Conduit_Collection)
                                                        {
                                                            foreach (IRT_Data_Ventilation_Mecanique l_Data_Vent in l_Zone.Ventilation_Mecanique_Collection)
                                                            {
                                                                // Only DF_CTA units set the group to true here. A
                                                                // duct on a DF_CTA_Variable unit leaves the group
                                                                // registered as false.
                                                                if (l_Bouche_Conduit.Id_Systeme_Mecanique == l_Data_Vent.Index && l_Data_Vent.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA)
                                                                {
                                                                    l_Groupe_Disposant_Dist_Froid[l_Groupe] = true;
                                                                    break;
                                                                }
                                                            }
                                                        }
                                                    }


                                                    // Only distributions whose Id_Gen is this generation
                                                    // are converted and attached to it. The others are
                                                    // handled when their own generation comes round.
                                                    if (l_Distribution_CTA_Chaud.Id_Gen == l_Generation.Index)
                                                    {
                                                        // A hot CTA link to this generation counts as
                                                        // serving conditioned groups in the final connection
                                                        // rule.
                                                        l_Dist_Primaire_Froid_Desservant_Groupe_Climatise = true;

                                                        // The target generation is found through the
                                                        // distribution's Id_Gen, which here equals the
                                                        // current generation's Index.
                                                        COMETH_Data_Generation l_GenCentralisee =
                                                                l_Data.Generation_Collection.GetElementAtIndex(l_Distribution_CTA_Chaud.Id_Gen);

                                                        // Each hot CTA distribution is converted separately,
                                                        // so a unit with three distributions adds three CTA
                                                        // networks to the generation.
                                                        COMETH_Data_Distribution_CTA_Chaud l_Dist_CTA = Convert_Data_Dist_CTA_Chaud(l_Distribution_CTA_Chaud);
                                                        foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                                        {
                                                            foreach (RT_Data_Bouche_Conduit l_Bouche_Conduit in l_Groupe.Bouche_Conduit_Collection)
                                                            {
                                                                // A group is tied to this unit through any of its
                                                                // mouth-ducts whose Id_Systeme_Mecanique equals the
                                                                // unit's Index.
                                                                if (l_Bouche_Conduit.Id_Systeme_Mecanique == l_Data_VM.Index)
                                                                {
                                                                    // Each mouth-duct of a group fed by this unit adds
                                                                    // one (group Index, unit Index) pair. Several ducts
                                                                    // give repeated pairs on the hot side.
                                                                    l_Dist_CTA.List_Id_Gr_Ven.Add(new Tuple<int, int>(l_Groupe.Index, l_Data_VM.Index));
                                                                }
                                                            }
                                                        }
                                                        // Converted hot CTA networks go into the
                                                        // generation's own CTA collection, not under any
                                                        // intergroup primary.
                                                        l_GenCentralisee.Gestion_Regulation_Generation.Dist_CTA_Chaud_Collection.Add(l_Dist_CTA);
                                                    } // Fin génération pour distribution CTA
                                                } // Fin liste dist cta des centraes chaudes
                                            }
                                            else
                                            {
                                                // The unit is passed as the object at fault when a
                                                // non-CTA ventilation carries hot CTA distributions.
                                                throw new RT_Data_Exception("Vous ne pouvez pas connecter un réseau distribution CTA de chaud à des simple flux ou double flux", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                                            }
                                        }
                                        else // la centrale ne contient pas la liste de batteries de chauds
                                        {
                                            // A double-flow CTA without hot distributions may not
                                            // declare antigel, preheat or humidification
                                            // batteries.
                                            if (l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA || l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA_Variable)
                                            {
                                                // For example, a DF_CTA unit with Is_Antigel Oui and
                                                // no hot CTA distribution throws here.
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Antigel == RT_Oui_Non.Oui)
                                                {
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air possède un antigel mais pas de système de distribution chaud de CTA", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, "Is_Antigel");
                                                }
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Prechaud == RT_Oui_Non.Oui)
                                                {
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air possède une batterie de préchaud mais pas de système de distribution chaud de CTA", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, "Is_Prechaud");
                                                }
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_ChaudHR == RT_Oui_Non.Oui)
                                                {
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air possède un système d'humidification mais pas de système de distribution chaud de CTA", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, "Is_ChaudHR");
                                                }
                                            }
                                        }


                                        // Distribution froide de la CTA
                                        if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid != null) // distribution froid
                                        {
                                            if (l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA || l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA_Variable)
                                            {
                                                // A cold CTA distribution requires a precooling
                                                // battery on the unit.
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Prefroid == RT_Oui_Non.Non)
                                                {
                                                    // A cold CTA distribution on a unit whose
                                                    // Is_Prefroid is Non is rejected, naming
                                                    // Is_Prefroid.
                                                    throw new RT_Data_Exception("Vous avez connecté une distribution cta de froid alors que vous n'avez pas de batterie de prérefroidissement", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique), "Is_Prefroid");
                                                }
                                                // A cold CTA network is attached only when its
                                                // Id_Gen is the current generation's Index.
                                                // Otherwise it waits for its own generation.
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen == l_Generation.Index)     // La centrale est connectés à cette génération
                                                {
                                                    l_Dist_Primaire_Froid_Desservant_Groupe_Climatise = true;

                                                    // The generation is looked up by Id_Gen, which here
                                                    // equals the current generation's Index.
                                                    COMETH_Data_Generation l_GenCentralisee =
                                                            l_Data.Generation_Collection.GetElementAtIndex((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid.Id_Gen);

                                                    // A unit has at most one cold CTA distribution, so
                                                    // at most one cold CTA network per unit is added to
                                                    // a generation.
                                                    COMETH_Data_Distribution_CTA_Froid l_Dist_CTA_Froid = Convert_Data_Dist_CTA_Froid((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Distribution_CTA_Froid);

                                                    foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                                                    {
                                                        foreach (RT_Data_Bouche_Conduit l_Bouche_Conduit in l_Groupe.Bouche_Conduit_Collection)
                                                        {
                                                            if (l_Bouche_Conduit.Id_Systeme_Mecanique == l_Data_VM.Index)
                                                            {
                                                                Tuple<int, int> tuple = new Tuple<int, int>(l_Groupe.Index, l_Data_VM.Index);
                                                                // Tuple compares by value, so each (group, unit)
                                                                // pair appears once on the cold side however many
                                                                // ducts connect it.
                                                                if (!l_Dist_CTA_Froid.List_Id_Gr_Ven.Contains(tuple))
                                                                {
                                                                    l_Dist_CTA_Froid.List_Id_Gr_Ven.Add(tuple);
                                                                }
                                                            }
                                                        }
                                                    }
                                                    // The cold CTA network goes into the generation's
                                                    // own cold CTA collection.
                                                    l_GenCentralisee.Gestion_Regulation_Generation.Dist_CTA_Froid_Collection.Add(l_Dist_CTA_Froid);
                                                } //  Fin connection centrale de traitement d'air a cette génération
                                            }
                                            else
                                            {
                                                // The unit is passed as the object at fault when a
                                                // non-CTA ventilation carries a cold CTA
                                                // distribution.
                                                throw new RT_Data_Exception("Vous ne pouvez pas connecter un réseau distribution CTA de froid à des simple flux ou double flux", l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                                            }
                                        }
                                        // Centrale sans système de distribution CTA
                                        else
                                        {
                                            // Conversely, a declared precooling battery requires a
                                            // cold CTA distribution.
                                            if (l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA || l_Data_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_CTA_Variable)
                                            {
                                                if ((l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique).Is_Prefroid == RT_Oui_Non.Oui)
                                                {
                                                    // For example, a DF_CTA unit with Is_Prefroid Oui
                                                    // and no cold CTA distribution throws here.
                                                    throw new RT_Data_Exception("Votre centrale de traitement d'air possède une batterie de prérefroidissement mais pas de système de distribution", (l_Data_VM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique), "Is_Prefroid");
                                                }
                                            }
                                        }
                                        // Fin verfi en cas de distribution froid sur la centrale
                                    }
                                }
                            }
                        }

                        // Générateur connecté à une distrib de groupe
                        if (l_Generation.Distribution_Rafraichissement_Direct_Collection.Count > 0)
                        {
                            // Direct cooling distributions on the generation count as serving
                            // conditioned groups.
                            l_Dist_Primaire_Froid_Desservant_Groupe_Climatise = true;
                        }

                        // Every generation must serve at least one of: a DHW secondary, a heating
                        // primary, a cold primary, or a CTA or direct-cooling network. A DHW
                        // primary with no group secondary does not count on its own.
                        if (!l_Dist_SECOND_ECS_A_Und_Gr && !l_Dist_Primaire_Chaud && !l_Dist_Primaire_Froid && !l_Dist_Primaire_Froid_Desservant_Groupe_Climatise)
                        {
                            // For example, a generation whose only link is a DHW primary that no
                            // group emitter references fails here, because only group DHW
                            // secondaries count.
                            throw new RT_Data_Exception("Une génération n'a pas été connectée à un réseau de distribution intergroupe de chaud, de froid, d'ECS ou de CTA.", l_Generation);
                        }
                    }


                    // Vérification du rattachement des groupes climatisés à une distribution primaire
                    foreach (RT_Data_Batiment l_Bat in a_RT_Data_Projet.Batiment_Collection)
                    {
                        // This check runs once, after all generations are processed, so a cold or
                        // CTA link from any generation registers a group.
                        foreach (RT_Data_Zone l_Zone in l_Bat.Zone_Collection)
                        {
                            foreach (RT_Data_Groupe l_Groupe in l_Zone.Groupe_Collection)
                            {
                                // Climatised groups and CE2 groups must have been registered by a
                                // cold primary or a CTA pass. Being a key is enough, whatever the
                                // value.
                                if (l_Groupe.Is_Climatise == RT_Oui_Non.Oui || l_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE2)
                                {
                                    // For example, a climatised group throws here when no cold
                                    // primary matched any generation and no unit with hot CTA
                                    // distributions shares its zone.
                                    if (!l_Groupe_Disposant_Dist_Froid.ContainsKey(l_Groupe))
                                    {
                                        // The message gives the group's Index, and the group is
                                        // passed as the object at fault.
                                        throw new RT_Data_Exception("Le groupe " +
                                            l_Groupe.Index +
                                            " du projet est supposé climatisé alors qu'il n'est pas relié à un système de production de froid", l_Groupe);
                                    }
                                }
                            }
                        }
                    }

                    // The dictionary is not used after this point.
                    l_Groupe_Disposant_Dist_Froid = null;

                    // This final pass runs after all generations are linked. Every stored heating,
                    // cold and DHW primary must have at least one group secondary, including
                    // dynamic ones given an empty list above.
                    foreach (COMETH_Data_Generation l_Generation_Centralise in l_Data.Generation_Collection)
                    {
                        // Heating primaries here include registered dynamic extensions and mixed
                        // objects, whose secondary lists were emptied when they were stored.
                        foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud l_Dist_Inter_Chaud in l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                        {
                            // For example, a heating primary named by a generation's Id_Gen but
                            // referenced by no emitter through Id_Dist_1re throws here.
                            if (l_Dist_Inter_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count == 0)
                            {
                                throw new RT_Data_Exception("Une distribution intergroupe en chaud n'a pas été connecté à une distribution du groupe");
                            }
                        }

                        foreach (COMETH_Data_Distribution_Intergroupe_Froid l_Dist_Inter_Froid in l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                        {
                            // Cold primaries are always converted objects, so an empty list means
                            // no emitter referenced the primary.
                            if (l_Dist_Inter_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count == 0)
                            {
                                throw new RT_Data_Exception("Une distribution intergroupe en froid n'a pas été connecté à une distribution du groupe");
                            }
                        }

                        foreach (NORBEMEX_Data_Distribution_Intergroupe_ECS l_Dist_Inter_ECS in l_Generation_Centralise.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
                        {
                            // This also catches a mixed object stored on the DHW side with no DHW
                            // emitter referencing it, even if it has heating secondaries.
                            if (l_Dist_Inter_ECS.Dist_Second_ECS_Collection.Count == 0)
                            {
                                throw new RT_Data_Exception("Une distribution intergroupe en ECS n'a pas été connecté à une distribution du groupe");
                            }
                        }
                    }


                }
            }

            // Outside Th_C and Th_EC this returns the project with converted buildings only.
            return l_Data;
        }
    }
}
