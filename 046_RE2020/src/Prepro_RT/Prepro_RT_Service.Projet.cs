/*
 * Converts an RT input project into the COMETH project model and rejects inconsistent input by
 * throwing InputDataException, usually with the offending object attached. Convert_Data_Projet
 * first converts photovoltaic installations, buildings and parkings. Then, in the three
 * calculation modes that need systems, it wires emitters' group distributions to intergroup
 * distributions, intergroup distributions to PCAD and generation objects, and CTA distributions to
 * generations. Links are integer indices: a child names its parent through Id_Gen, Id_PCAD,
 * Id_Dist_1re, Id_Dist_Primaire or Id_Ballon, and the converted parent is fetched again with
 * GetElementAtIndex. Each generation is converted and appended before its checks, which read it
 * back as the last element of Generation_Collection. The method also writes into its input:
 * generations get their parent project, source generators get their production-storage index, and
 * registered extension distributions get new collections.
 */
using COMETH.Data.Entree.Data_Projet;
using COMETH.Data.Entree.Dis.Data_Distribution_CTA;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe_ECS;
using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe;
using COMETH.Data.Entree.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using COMETH.Data.Entree.Eex.Data_Masque;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Pv.Data_Photovoltaique;
using COMETH.Data.Entree.Sto.Data_Eau_Chaude;
using COMETH.Moteur;
using RE2020.Data_RE2020.Entree.Data_RT_Parking;
using RE2020.Entree.Bat;
using RE2020.Entree.Dis;
using RE2020.Entree.Emi;
using RE2020.Entree.Gen;
using RE2020.Entree.Pv;
using RE2020.Entree.Ven;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_Mixte;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Production_Stockage;
using RE2020.Sortie;
using System;
using System.Collections.Generic;

namespace RE2020.Prepro_RT
{
    #region Classe Service

    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        #region Methodes Internes

        /// <summary>
        /// Builds and returns the COMETH project for a_RT_Data_Projet. The output object
        /// aRT_Data_Projet_Sortie is never written here; it is only passed on to
        /// Calcul_Clim_Fictive and Convert_Data_Batiment. Validation and conversion are
        /// interleaved, so the first broken rule throws and the partly built project is dropped.
        /// Outside the ERLcCefraic, Complet and Bbio_Cep modes, none of the distribution, PCAD or
        /// generation rules below runs.
        /// </summary>
        internal COMETH_Data_Projet Convert_Data_Projet(RT_Data_Projet a_RT_Data_Projet, RT_Data_Sortie_Projet aRT_Data_Projet_Sortie)
        {
            COMETH_Data_Projet lCOMETH_Data_Projet = new COMETH_Data_Projet();
            lCOMETH_Data_Projet.Index = a_RT_Data_Projet.Index;
            lCOMETH_Data_Projet.Version = a_RT_Data_Projet.Version;

            // Simu is tested here because its Mode_Calcul_RT is read inside the photovoltaic loop
            // just below, and its Mode, Altitude and Type_Etude_Sensibilite are read further down.
            // Testing it first turns a missing simulation object into an InputDataException with
            // the project as context, not a null dereference inside a converter.
            if (a_RT_Data_Projet.Simu == null) throw new InputDataException("Le projet doit contenir un unique objet simulation.", a_RT_Data_Projet);

            // Ajoute les données des PV
            COMETH_Data_Masque_Collection lMasque_Collection = new COMETH_Data_Masque_Collection();
            // The mask collection is attached to the project before the PV loop, and that same
            // instance goes to every Convert_Data_Capteur_PV call. Anything a sensor conversion
            // puts into it therefore lands on the project with no later copy step. A project
            // without PV installations still ends up with an empty mask collection.
            lCOMETH_Data_Projet.Masque_Collection = lMasque_Collection;
            // The three nested loops rebuild the installation, inverter, sensor tree. Each level
            // is converted first, its children are converted and appended into it, and only then
            // is it appended to its own parent. An installation with no inverters, or an inverter
            // with no sensors, is still added with empty children.
            foreach (RT_Data_PV_install lPV_install_RT in a_RT_Data_Projet.PV_install_Collection)
            {
                COMETH_Data_PV_install lPV_install = Convert_Data_PV_install(lPV_install_RT);
                foreach (RT_Data_Onduleur_PV lOnduleur_PV_RT in lPV_install_RT.Onduleur_PV_Collection)
                {
                    // Inverters are converted from the RT inverter alone. Orientation and
                    // calculation mode are passed only at sensor level.
                    COMETH_Data_Onduleur_PV lOnduleur_PV = Convert_Data_Onduleur_PV(lOnduleur_PV_RT);

                    foreach (RT_Data_Capteur_PV lCapteur_PV_RT in lOnduleur_PV_RT.Capteur_PV_Collection)
                    {
                        // The orientation angles are read from the new COMETH project, not from
                        // the RT input, and the calculation mode comes from Simu. Every sensor of
                        // every inverter receives the same three values.
                        COMETH_Data_Capteur_PV lCapteurPV = Convert_Data_Capteur_PV(lCapteur_PV_RT, lMasque_Collection, lCOMETH_Data_Projet.Ori_Alpha, lCOMETH_Data_Projet.Ori_Beta, a_RT_Data_Projet.Simu.Mode_Calcul_RT);
                        // Ajoute les capteurs
                        lOnduleur_PV.DataCapteursPV.Add(lCapteurPV);
                    }
                    // Ajoute les onduleurs
                    lPV_install.DataOnduleurPV.Add(lOnduleur_PV);
                }
                // Ajoute les installations
                lCOMETH_Data_Projet.PV_install_Collection.Add(lPV_install);
            }

            // The fictive cooling calculation runs only for ERLcCefraic combined with the
            // Conventionnel or EBC simulation mode. It runs before the buildings are converted, so
            // anything it sets on the RT project or the output object is already in place when
            // Convert_Data_Batiment reads them.
            if (a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.ERLcCefraic && (a_RT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.Conventionnel || a_RT_Data_Projet.Simu.Mode == RT_Mode_de_calcul.EBC))
            {
                Calcul_Clim_Fictive(a_RT_Data_Projet, aRT_Data_Projet_Sortie);
            }

            // The building count is tested only after the photovoltaic conversion and the fictive
            // cooling step. A project with no building therefore still fails, just after that work
            // has been done and then discarded.
            if (a_RT_Data_Projet.Batiment_Collection.Count == 0) throw new InputDataException("Le projet doit contenir au moins un bâtiment.", a_RT_Data_Projet);
            // Ajoute les données des bâtiments
            foreach (RT_Data_Batiment lBatiment_RT in a_RT_Data_Projet.Batiment_Collection)
            {
                // Each building is converted with the whole RT project, its Simu, the orientation
                // angles and the site altitude, and the results are appended in input order.
                lCOMETH_Data_Projet.Batiment_Collection.Add(Convert_Data_Batiment(aRT_Data_Projet_Sortie, a_RT_Data_Projet, lBatiment_RT, a_RT_Data_Projet.Simu, lCOMETH_Data_Projet.Ori_Alpha, lCOMETH_Data_Projet.Ori_Beta, a_RT_Data_Projet.Simu.Altitude));
            }

            // Ajoute les données des parkings (utilisé pour EAE+PB)
            if (a_RT_Data_Projet.Parking_Collection.Count > 0)
            {
                // A new parking service is created for every parking. The Count test around the
                // loop only skips it, and an empty collection would give the same result.
                foreach (RT_Data_Parking lRT_Data_Parking in a_RT_Data_Projet.Parking_Collection)
                {
                    // Parkings are converted on their own, with no reference to the project or the
                    // simulation mode.
                    lCOMETH_Data_Projet.Parking_Collection.Add(new Convert_Data.Bat.Parkings.Prepro_Parking_Service().Convert_Data(lRT_Data_Parking));
                }
            }

            // Everything about distributions, PCAD, generations, CTA and climatised groups runs
            // only in these three modes. In any other mode the corresponding collections of the
            // COMETH project stay as the constructor left them, and no connection rule is
            // enforced.
            if (a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.ERLcCefraic
                || a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Complet
                || a_RT_Data_Projet.Simu.Mode_Calcul_RT == E_Mode_de_calcul.Bbio_Cep)
            {
                // Récupère les index des distributions intergroupes et des ballons des distributions de groupe
                List<int> lListId_Pcad_InterGpe_Chaud = new List<int>();
                // The three lists gather every index a group distribution may legally name as its
                // upstream link. For ECS and heating, that is intergroup indices plus the
                // Id_Ballon values of the group distributions themselves. Cold gets only
                // intergroup cold indices.
                List<int> lListId_Pcad_InterGpe_Froid = new List<int>();
                List<int> lListId_Pcad_InterGpe_ECS = new List<int>();
                foreach (IRT_Data_Distribution_Intergroupe_ECS lIRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                {
                    // Intergroup ECS indices are collected whatever their Id_Gen or Id_PCAD, so
                    // this first pass only checks that a link target exists somewhere, not which
                    // generation or PCAD owns it.
                    lListId_Pcad_InterGpe_ECS.Add(lIRT_Data_Distribution_Intergroupe_ECS.Index);
                }

                // Keyed by group. The final check near the end asks whether a group is present
                // with the value true. A group added here with false does not count as attached
                // to a cooling source.
                Dictionary<RT_Data_Groupe, bool> lGroupe_Associe_PCAD_Ou_Gene = new Dictionary<RT_Data_Groupe, bool>(0); // utilisé pour savoir si les groupe climatisés sont reliés à des générateurs (ou pcad)
                // First pass over every group of every building. It only collects indices, so the
                // second pass below can test each group distribution against targets declared
                // anywhere in the project, whatever the order of buildings and zones.
                foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                {
                    foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lEmetteur in lRT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                // The ECS emitter's group distribution is dereferenced without a
                                // null test, so every ECS emitter must carry a
                                // Distribution_Groupe_ECS. Heating emitters, by contrast, may have
                                // none.
                                lListId_Pcad_InterGpe_ECS.Add(lEmetteur.Distribution_Groupe_ECS.Id_Ballon);
                            }
                            foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Groupe.Emetteur_Collection)
                            {
                                // Only heating group distributions feed this list. The Id_Ballon
                                // of a cold group distribution is never collected, which is why
                                // the cold test below looks only at Id_Dist_1re.
                                if (lEmetteur.Distribution_Groupe_Chaud != null)
                                {
                                    // Récupère toutes les distributions de chaud des emetteurs pour plus tard les mettre en relation avec les distributions de groupe de chaud
                                    lListId_Pcad_InterGpe_Chaud.Add(lEmetteur.Distribution_Groupe_Chaud.Id_Ballon);
                                }
                            }
                        }
                    }
                }

                foreach (IRT_Data_Distribution_Intergroupe_Chaud lIRT_Data_Distribution_Intergroupe_Chaud in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                {
                    // Intergroup heating indices are added after the ballon ids from the first
                    // pass. Order and duplicates do not matter, because the list is only searched
                    // with Contains.
                    lListId_Pcad_InterGpe_Chaud.Add(lIRT_Data_Distribution_Intergroupe_Chaud.Index);
                }
                foreach (RT_Data_Distribution_Intergroupe_Froid lIRT_Data_Distribution_Intergroupe_Froid in a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                {
                    lListId_Pcad_InterGpe_Froid.Add(lIRT_Data_Distribution_Intergroupe_Froid.Index);
                }

                // Vérifie la connexion entre les distributions de groupe de froid/chaud/ecs et les groupes et les distributions intergroupes de froid/chaud/ecs
                foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                {
                    // Second pass: each group distribution must name, through its primary link or
                    // its ballon id, an index collected above. The first unmatched one throws with
                    // its emitter as context.
                    foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Emetteur_ECS lEmetteur in lRT_Data_Groupe.Emetteur_ECS_Collection)
                            {
                                // An ECS group distribution passes when either its
                                // Id_Dist_Primaire or its Id_Ballon is in the ECS list. For
                                // example, Id_Dist_Primaire 3 passes if an intergroup ECS
                                // distribution with Index 3 exists anywhere in the project.
                                if (!(lListId_Pcad_InterGpe_ECS.Contains(lEmetteur.Distribution_Groupe_ECS.Id_Dist_Primaire) || lListId_Pcad_InterGpe_ECS.Contains(lEmetteur.Distribution_Groupe_ECS.Id_Ballon)))
                                {
                                    throw new InputDataException("La distribution d'ECS du groupe doit être reliée à une distribution intergroupe", lEmetteur);
                                }
                            }
                            // The heating and cold group distributions of one emitter are tested
                            // separately. An emitter that carries neither passes this pass
                            // untouched.
                            foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Groupe.Emetteur_Collection)
                            {
                                if (lEmetteur.Distribution_Groupe_Chaud != null)
                                {
                                    // Heating uses the same rule, with Id_Dist_1re or Id_Ballon
                                    // looked up in the heating list. An emitter whose heating
                                    // group distribution is null is skipped.
                                    if (!(lListId_Pcad_InterGpe_Chaud.Contains(lEmetteur.Distribution_Groupe_Chaud.Id_Dist_1re) || lListId_Pcad_InterGpe_Chaud.Contains(lEmetteur.Distribution_Groupe_Chaud.Id_Ballon)))
                                    {
                                        throw new InputDataException("La distribution de chaud du groupe doit être reliée à une distribution intergroupe", lEmetteur);
                                    }
                                }
                                if (lEmetteur.Distribution_Groupe_Froid != null)
                                {
                                    // Cold accepts only Id_Dist_1re, so a cold group distribution
                                    // must point at an intergroup cold distribution. For example,
                                    // Id_Dist_1re 5 throws when the cold intergroup indices are
                                    // {2, 4}.
                                    if (!(lListId_Pcad_InterGpe_Froid.Contains(lEmetteur.Distribution_Groupe_Froid.Id_Dist_1re)))
                                    {
                                        throw new InputDataException("La distribution de froid du groupe doit être reliée à une distribution intergroupe", lEmetteur);
                                    }
                                }
                            }
                        }
                    }
                }

                // Distribution primaire PCAD/Ballon ECS
                foreach (RT_Data_PCAD lRT_Data_PCAD in a_RT_Data_Projet.PCAD_Collection)
                {
                    // The solar-loop regulation delta is set on the RT PCAD before conversion, so
                    // Convert_Data_PCAD sees the value that SetDeltaThetaRegBoucleSolaire computed
                    // from the whole project.
                    SetDeltaThetaRegBoucleSolaire(a_RT_Data_Projet, lRT_Data_PCAD);
                    COMETH_Data_PCAD lCOMETH_Data_PCAD = Convert_Data_PCAD(
                        lRT_Data_PCAD,
                        lCOMETH_Data_Projet.Ori_Alpha,
                        lCOMETH_Data_Projet.Ori_Beta,
                        a_RT_Data_Projet.Simu.Mode_Calcul_RT,
                        a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                    // The converted PCAD is appended before its ballons are wired, because the
                    // CESCAI step below reaches it again through
                    // lCOMETH_Data_Projet.PCAD_Collection and the intergroup's Id_PCAD.
                    lCOMETH_Data_Projet.PCAD_Collection.Add(lCOMETH_Data_PCAD);

                    // Both flags belong to the PCAD, not to a ballon. Once set inside the ballon
                    // loop they are not reset for the next ballon of the same PCAD, so the tests
                    // at the end of each ballon see everything found so far for this PCAD.
                    bool lHas_EcsConnection = false;
                    bool lIs_BallonConnechtedToIntergpeDist = false;
                    // Each decentralised ballon of the PCAD is matched against every ECS emitter
                    // and every heating emitter in the project, by comparing the emitter's group
                    // Id_Ballon with the ballon Index.
                    foreach (IRT_Data_Ballon_Decentralise lBallon_Decentralise in lRT_Data_PCAD.Ballon_Decentralise_Collection)
                    {
                        foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                        {
                            foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                            {
                                foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                {
                                    foreach (RT_Data_Emetteur_ECS lEmetteur in lRT_Data_Groupe.Emetteur_ECS_Collection)
                                    {
                                        // A matching ECS emitter links to this ballon only through
                                        // its group distribution's Id_Ballon. Its Id_Dist_Primaire
                                        // plays no part in this match.
                                        if (lEmetteur.Distribution_Groupe_ECS.Id_Ballon == lBallon_Decentralise.Index)
                                        {
                                            // The converted ballon assembly is looked up in the
                                            // converted PCAD by the RT ballon Index.
                                            // Convert_Data_PCAD must therefore have created an
                                            // assembly carrying that same index.
                                            NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD lCOMETH_PCAD_Ballon =
                                                lCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(lBallon_Decentralise.Index);

                                            double lSH;
                                            // The surface that weights the group ECS distribution
                                            // depends on zone usage. Houses and collective housing
                                            // use the group's SHAB, every other usage its SU, and
                                            // either is multiplied by the emitter ratio. For
                                            // example, SHAB 120 and Rat_em_e 0.25 give 30; a
                                            // non-residential group with SU 400 and the same ratio
                                            // gives 100.
                                            if (lRT_Data_Zone.Usage == RT_Usage.MaisonIndividuelle || lRT_Data_Zone.Usage == RT_Usage.BatimentCollectif)
                                            {
                                                lSH = lRT_Data_Groupe.SHAB * lEmetteur.Rat_em_e;
                                            }
                                            else
                                            {
                                                lSH = lRT_Data_Groupe.SU * lEmetteur.Rat_em_e;
                                            }

                                            // The group ECS distribution is converted once per
                                            // matching emitter, so two emitters sharing one ballon
                                            // each add their own secondary entry. Id_Em and Id_Gr
                                            // let later code trace each entry back to its emitter
                                            // and group.
                                            var lCOMETH_PCAD_2nd = Convert_Data_Distribution_Groupe_ECS(lEmetteur.Distribution_Groupe_ECS, lRT_Data_Zone.Usage, lSH, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                            lCOMETH_PCAD_2nd.Id_Em = lEmetteur.Index;
                                            lCOMETH_PCAD_2nd.Id_Gr = lRT_Data_Groupe.Index;

                                            // The secondary ECS distribution is hung under the
                                            // ballon's own intergroup ECS object, not under a
                                            // project-level intergroup distribution.
                                            lCOMETH_PCAD_Ballon.Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Add(lCOMETH_PCAD_2nd);

                                            // One matching ECS emitter is enough to satisfy the
                                            // ballon-connection test for this PCAD.
                                            lHas_EcsConnection = true;
                                        }
                                        
                                        // This loop runs for every ECS emitter scanned for this
                                        // ballon, whether or not its Id_Ballon matched. The flag
                                        // turns true as soon as any emitter's Id_Dist_Primaire
                                        // equals the Index of any intergroup ECS distribution in
                                        // the project.
                                        foreach (IRT_Data_Distribution_Intergroupe_ECS lInterGroupeECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection) 
                                        {
                                            if (lEmetteur.Distribution_Groupe_ECS.Id_Dist_Primaire == lInterGroupeECS.Index)
                                                lIs_BallonConnechtedToIntergpeDist = true;
                                        }
                                    }
                                    foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Groupe.Emetteur_Collection)
                                    {
                                        // A heating emitter counts only when it is flagged as a
                                        // heating emitter, carries a group heating distribution,
                                        // and that distribution's Id_Ballon names this ballon. The
                                        // converted result goes under the ballon's intergroup
                                        // heating regulation.
                                        if (lEmetteur.Is_emetteur_chaud == RT_Oui_Non.Oui && lEmetteur.Distribution_Groupe_Chaud != null)
                                            if (lEmetteur.Distribution_Groupe_Chaud.Id_Ballon == lBallon_Decentralise.Index)
                                            {
                                                // The element is cast to the Sto PCAD assembly type.
                                                // If GetElementAtIndex returns a different subtype
                                                // of the ballon assembly, the cast throws
                                                // InvalidCastException, not InputDataException.
                                                COMETH.Data.Entree.Sto.Data_PCAD.COMETH_Data_Assemblage_Ballon_Decentralise_PCAD lCOMETH_PCAD_Ballon = (COMETH.Data.Entree.Sto.Data_PCAD.COMETH_Data_Assemblage_Ballon_Decentralise_PCAD)lCOMETH_Data_PCAD.Assemblage_Ballon_Decentralise_PCAD_Collection.GetElementAtIndex(lBallon_Decentralise.Index);

                                                var lCOMETH_PCAD_2nd = Convert_Data_Distribution_Groupe_Chaud(lEmetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                lCOMETH_PCAD_2nd.Id_Em = lEmetteur.Index;
                                                lCOMETH_PCAD_2nd.Id_Gr = lRT_Data_Groupe.Index;

                                                lCOMETH_PCAD_Ballon.Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lCOMETH_PCAD_2nd);

                                                // A heating link sets the same flag as an ECS link,
                                                // so a ballon that serves only heating emitters
                                                // still passes the ECS-connection test below.
                                                lHas_EcsConnection = true;
                                            }
                                    }
                                }
                            }
                        }
                        // Tested once per ballon, after every group has been scanned for it. A
                        // PCAD with no decentralised ballon skips both this test and the CESCAI
                        // one below.
                        if (lHas_EcsConnection == false)
                        {
                            throw new InputDataException("La distribution d'ECS du groupe doit être reliée à un objet ballon décentralisé", lRT_Data_PCAD);
                        }
                        // Only CESCAI PCADs additionally require that some ECS emitter names an
                        // intergroup ECS distribution as its primary.
                        if (lRT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI && !lIs_BallonConnechtedToIntergpeDist)
                        {
                            throw new InputDataException("La distribution d'ECS du groupe doit être reliée à une distribution intergroupe", lRT_Data_PCAD);
                        }
                    }

                    // Ajout Distribution intergroupe ECS
                    if (lRT_Data_PCAD.Type_PCAD == E_Type_PCAD.CESCAI)
                    {
                        // A CESCAI PCAD also needs an intergroup ECS distribution whose Id_PCAD
                        // equals the PCAD's Index. That distribution is attached to the
                        // centralised ballon assembly of the converted PCAD found through the same
                        // Id_PCAD.
                        bool lIsFindInterGpeDistECS = false;
                        foreach (IRT_Data_Distribution_Intergroupe_ECS lIRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                        {
                            // The match uses only Id_PCAD. The distribution's Id_Gen is not
                            // consulted here, so it may also be attached to a generation further
                            // down.
                            if (lIRT_Data_Distribution_Intergroupe_ECS.Id_PCAD == lRT_Data_PCAD.Index)
                            {
                                // A plain RT distribution must be of the Boucle_theorique network
                                // type, and it is converted before being attached. The extension
                                // branch below attaches the input object itself, through a cast.
                                if (lIRT_Data_Distribution_Intergroupe_ECS is RT_Data_Distribution_Intergroupe_ECS)
                                {
                                    if (lIRT_Data_Distribution_Intergroupe_ECS.Type_Reseau_Intergroupe_ECS != RT_Type_Reseau_ECS.Boucle_theorique)
                                        throw new InputDataException("La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé", (RT_Data_Distribution_Intergroupe_ECS)lIRT_Data_Distribution_Intergroupe_ECS, nameof(RT_Data_Distribution_Intergroupe_ECS.Type_Reseau_Intergroupe_ECS));
                                    lCOMETH_Data_Projet.PCAD_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_ECS.Id_PCAD).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(Convert_Data_Distribution_Intergroupe_ECS(lIRT_Data_Distribution_Intergroupe_ECS as RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                                    lIsFindInterGpeDistECS = true;
                                }
                                else if (lIRT_Data_Distribution_Intergroupe_ECS is IData_Distribution_Intergroupe_ECS_Extension)
                                {
                                    // Extensions follow the same looped-network rule, but the
                                    // message names the extension instead of pointing at a field
                                    // of the object.
                                    if (lIRT_Data_Distribution_Intergroupe_ECS.Type_Reseau_Intergroupe_ECS != RT_Type_Reseau_ECS.Boucle_theorique)
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + lIRT_Data_Distribution_Intergroupe_ECS.Name
                                            + "\n La distribution ECS intergroupe associée à un montage CESCAI doit être de type réseau bouclé");
                                    // The extension is attached only if its runtime type is
                                    // registered with the extensions manager. The found flag is
                                    // set either way, so an unregistered extension still satisfies
                                    // the CESCAI presence test below without being attached.
                                    if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(lIRT_Data_Distribution_Intergroupe_ECS.GetType()))
                                    {
                                        lCOMETH_Data_Projet.PCAD_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_ECS.Id_PCAD).Assemblage_Ballon_Centralise_PCAD.Distribution_Intergroupe_ECS_Collection.Add(lIRT_Data_Distribution_Intergroupe_ECS as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                    }
                                    lIsFindInterGpeDistECS = true;
                                }
                            }
                        }

                        // Thrown when no intergroup ECS distribution of either kind names this
                        // CESCAI PCAD. When several match, all of them are attached.
                        if(!lIsFindInterGpeDistECS)
                            throw new InputDataException("Il manque une distribution intergroupe d'ECS dans votre CESCAI", lRT_Data_PCAD);
                    }

                }

                //Distribution generateurs/ballons ECS
                if (a_RT_Data_Projet.Generation_Collection.Count == 0 && a_RT_Data_Projet.PCAD_Collection.Count == 0) throw new InputDataException("Veuillez mettre une génération ou une PCAD dans votre projet", a_RT_Data_Projet);
                // Each generation is converted, then validated on its own. Its rules compare it
                // with every intergroup, CTA and emitter object in the project, so those
                // project-wide collections are rescanned once per generation.
                foreach (RT_Data_Generation lRT_Data_Generation in a_RT_Data_Projet.Generation_Collection)
                {
                    // The parent project is stored on the RT generation before conversion, so
                    // Convert_Data_Generation and the objects it reaches can read project-wide
                    // data through it.
                    lRT_Data_Generation.projetParentData = a_RT_Data_Projet;
                    // The base and backup source generators of each ECS production-storage receive
                    // that production-storage's Index before conversion. A generator listed under
                    // two production-storages keeps the index of the last one visited.
                    foreach (IRT_Data_Production_Stockage lRT_Data_Production_Stockage in lRT_Data_Generation.Production_Stockage_ECS_Collection)
                    {
                        foreach (IRT_Data_Generateur lRT_Data_Generateur in lRT_Data_Production_Stockage.Source_Ballon_Base_Collection)
                        {
                            // This back-link is written into the RT input object, so it persists
                            // on the caller's data after the method returns.
                            lRT_Data_Generateur.Id_Parent_Production_Stockage = lRT_Data_Production_Stockage.Index;
                        }
                        foreach (IRT_Data_Generateur lRT_Data_Generateur in lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection)
                        {
                            lRT_Data_Generateur.Id_Parent_Production_Stockage = lRT_Data_Production_Stockage.Index;
                        }
                    }
                    // As for PCAD, the solar-loop regulation delta is set before conversion, so
                    // the converted generation carries it.
                    SetDeltaThetaRegBoucleSolaire(a_RT_Data_Projet, lRT_Data_Generation);
                    COMETH_Data_Generation lCOMETH_Generation = Convert_Data_Generation(
                        lRT_Data_Generation,
                        lCOMETH_Data_Projet.Ori_Alpha,
                        lCOMETH_Data_Projet.Ori_Beta,
                        a_RT_Data_Projet.Simu.Mode_Calcul_RT,
                        a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                    // After this Add, the converted generation is the last element of
                    // Generation_Collection. That is how the heating, ECS and cold checks below
                    // reach it, through Count - 1.
                    lCOMETH_Data_Projet.Generation_Collection.Add(lCOMETH_Generation);

                    // Défini les connections avec les distributions intergroupe
                    bool lHas_EcsConnection = false;
                    // lHas_EcsConnection is set by every kind of downstream link found below: ECS,
                    // heating, mixed, cold, CTA or direct cooling. lHas_EcsGeneConnection records
                    // only that an ECS or mixed intergroup distribution names this generation.
                    // lHas_ProductionEcs records whether one of its generators produces ECS.
                    bool lHas_ProductionEcs = false;
                    bool lHas_EcsGeneConnection = false;

                    foreach (IRT_Data_Distribution_Intergroupe_ECS lRT_Data_Distribution_Intergroupe_ECS in a_RT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                    {
                        // Every intergroup ECS distribution needs a positive Id_Gen or Id_PCAD.
                        // The test repeats for each generation with the same outcome, and an entry
                        // that is neither the RT type nor an extension passes without a message.
                        if (lRT_Data_Distribution_Intergroupe_ECS.Id_Gen <= 0 && lRT_Data_Distribution_Intergroupe_ECS.Id_PCAD <= 0)
                        {
                            if (lRT_Data_Distribution_Intergroupe_ECS is RT_Data_Distribution_Intergroupe_ECS)
                                throw new InputDataException("Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur", (RT_Data_Distribution_Intergroupe_ECS)lRT_Data_Distribution_Intergroupe_ECS, "Id_Gen/Id_PCAD");
                            else if (lRT_Data_Distribution_Intergroupe_ECS is IData_Extension)
                                throw new InputDataException("Erreur dans l'extension dynamique nommée : " + lRT_Data_Distribution_Intergroupe_ECS.Name
                                    + "\n Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                        }
                        // The intergroup ECS distribution belongs to this generation when its
                        // Id_Gen equals the generation's Index. Its target inside
                        // Generation_Collection is then looked up through that same Id_Gen.
                        if (lRT_Data_Distribution_Intergroupe_ECS.Id_Gen == lRT_Data_Generation.Index)
                        {
                            lHas_EcsGeneConnection = true;
                            if (lRT_Data_Distribution_Intergroupe_ECS is RT_Data_Distribution_Intergroupe_ECS)
                                lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_ECS.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(Convert_Data_Distribution_Intergroupe_ECS(lRT_Data_Distribution_Intergroupe_ECS as RT_Data_Distribution_Intergroupe_ECS, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                            else if (lRT_Data_Distribution_Intergroupe_ECS is IData_Distribution_Intergroupe_ECS_Extension)
                            {
                                if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS().ContainsKey(((IData_Distribution_Intergroupe_ECS_Extension)lRT_Data_Distribution_Intergroupe_ECS).GetType()))
                                {
                                    // A registered extension is added as the input object itself,
                                    // after its secondary ECS collection has been replaced by an
                                    // empty one. The emitter loop below then fills that
                                    // collection.
                                    NORBEMEX_Data_Distribution_Intergroupe_ECS lIntergp = (lRT_Data_Distribution_Intergroupe_ECS as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                    lIntergp.Dist_Second_ECS_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                    lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_ECS.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(lRT_Data_Distribution_Intergroupe_ECS as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                }
                            }

                            // Every ECS emitter in the project whose Id_Dist_Primaire equals this
                            // intergroup's Index gets its group distribution converted and hung
                            // under the intergroup.
                            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur_ECS lEmetteur in lRT_Data_Groupe.Emetteur_ECS_Collection)
                                        {
                                            if (lEmetteur.Distribution_Groupe_ECS.Id_Dist_Primaire == lRT_Data_Distribution_Intergroupe_ECS.Index)
                                            {
                                                lHas_EcsConnection = true;
                                                // The generation is fetched through Id_Gen and the
                                                // intergroup through its own Index inside that
                                                // generation's ECS primaries, so both lookups target
                                                // the objects just added.
                                                COMETH_Data_Generation lGeneration = lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_ECS.Id_Gen);
                                                var lInterGp_ECS = lGeneration.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_ECS.Index);

                                                // The surface rule is the same as for PCAD ballons:
                                                // SHAB for houses and collective housing, SU
                                                // otherwise, each multiplied by Rat_em_e.
                                                double lSH;
                                                if (lRT_Data_Zone.Usage == RT_Usage.MaisonIndividuelle || lRT_Data_Zone.Usage == RT_Usage.BatimentCollectif)
                                                {
                                                    lSH = lRT_Data_Groupe.SHAB * lEmetteur.Rat_em_e;
                                                }
                                                else
                                                {
                                                    lSH = lRT_Data_Groupe.SU * lEmetteur.Rat_em_e;
                                                }

                                                var lDist_Ballon_ECS = Convert_Data_Distribution_Groupe_ECS(lEmetteur.Distribution_Groupe_ECS, lRT_Data_Zone.Usage, lSH, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                lDist_Ballon_ECS.Id_Em = lEmetteur.Index;
                                                lDist_Ballon_ECS.Id_Gr = lRT_Data_Groupe.Index;

                                                // Each matching emitter adds one more secondary
                                                // distribution. The temperature checks that follow
                                                // run again for every one of them.
                                                lInterGp_ECS.Dist_Second_ECS_Collection.Add(lDist_Ballon_ECS);

                                                // Vérifie si on atteint la temperature de production
                                                bool lIsWeatherCurveUsed = false;
                                                // The generators of the generation are classified
                                                // again for every matched emitter. The flag ends
                                                // true when at least one generator's type-specific
                                                // mode field holds Horaire, LoiEau, ID_Weather or
                                                // their per-type equivalents.
                                                bool lHasCombustion = false;
                                                List<IRT_Data_Generateur> lGeneration_Combustion = new List<IRT_Data_Generateur>();
                                                bool lHasEffetJoule = false;
                                                List<IRT_Data_Generateur> lGeneration_EffetJoule = new List<IRT_Data_Generateur>();
                                                bool lHasReseauFournitureChaud = false;
                                                List<IRT_Data_Generateur> lGeneration_ReseauFournitureChaud = new List<IRT_Data_Generateur>();
                                                bool lHasMicroCogeneration = false;
                                                List<IRT_Data_Generateur> lGeneration_MicroCogeneration = new List<IRT_Data_Generateur>();

                                                // Each list collects the generators of one type, so
                                                // the mode field specific to that type can be read
                                                // after the cast in the loops below.
                                                foreach (IRT_Data_Generateur lGenerateur in lRT_Data_Generation.Generateur_Collection)
                                                {

                                                    if (lGenerateur is RT_Data_Generateur_Combustion)
                                                    {
                                                        lHasCombustion = true;
                                                        lGeneration_Combustion.Add(lGenerateur);
                                                    }
                                                    if (lGenerateur is RT_Data_Generateur_Effet_Joule)
                                                    {
                                                        lHasEffetJoule = true;
                                                        lGeneration_EffetJoule.Add(lGenerateur);
                                                    }
                                                    if (lGenerateur is RT_Data_Generateur_Reseau_Fourniture)
                                                    {
                                                        lHasReseauFournitureChaud = true;
                                                        lGeneration_ReseauFournitureChaud.Add(lGenerateur);
                                                    }
                                                    if (lGenerateur is RT_Data_Generateur_Micro_Cogenerateur)
                                                    {
                                                        lHasMicroCogeneration = true;
                                                        lGeneration_MicroCogeneration.Add(lGenerateur);
                                                    }
                                                }
                                                if (lHasCombustion)
                                                {
                                                    foreach (RT_Data_Generateur_Combustion lGenerateurCombustion in lGeneration_Combustion)
                                                    {
                                                        // A combustion generator counts if its first mode
                                                        // field is Horaire or LoiEau, or if its fifth mode
                                                        // field is ID_Weather. One such generator is enough.
                                                        if (lGenerateurCombustion.Id_Fou_Gen_1 == RT_Id_FouGen_Mode1.Horaire
                                                            || lGenerateurCombustion.Id_Fou_Gen_1 == RT_Id_FouGen_Mode1.LoiEau
                                                            || lGenerateurCombustion.Id_Fou_Gen_5 == E_Id_FouGen_Mode5.ID_Weather)
                                                        {
                                                            lIsWeatherCurveUsed = true;
                                                        }
                                                    }
                                                }
                                                if (lHasEffetJoule)
                                                {
                                                    foreach (RT_Data_Generateur_Effet_Joule lGenerateurjoule in lGeneration_EffetJoule)
                                                    {
                                                        // A Joule-effect generator counts only on
                                                        // ID_Weather. Supply-network and micro-cogeneration
                                                        // generators count on their hourly or water-law
                                                        // values.
                                                        if (lGenerateurjoule.Id_Fou_Gen == E_Id_FouGen_Mode10.ID_Weather)
                                                        {
                                                            lIsWeatherCurveUsed = true;
                                                        }
                                                    }
                                                }
                                                if (lHasReseauFournitureChaud)
                                                {
                                                    foreach (RT_Data_Generateur_Reseau_Fourniture lGenerateurReseauFournitureChaud in lGeneration_ReseauFournitureChaud)
                                                    {
                                                        if (lGenerateurReseauFournitureChaud.Id_Fou_Gen == E_Id_FouGen_Mod3.ID_Horaire || lGenerateurReseauFournitureChaud.Id_Fou_Gen == E_Id_FouGen_Mod3.ID_LoiEau)
                                                        {
                                                            lIsWeatherCurveUsed = true;
                                                        }
                                                    }
                                                }
                                                if (lHasMicroCogeneration)
                                                {
                                                    foreach (RT_Data_Generateur_Micro_Cogenerateur lGenerateurMicroCogeneration in lGeneration_MicroCogeneration)
                                                    {
                                                        if (lGenerateurMicroCogeneration.Id_Fou_Gen == E_Id_FouGen_Mod11.HORAIRE || lGenerateurMicroCogeneration.Id_Fou_Gen == E_Id_FouGen_Mod11.LOI_EAU)
                                                        {
                                                            lIsWeatherCurveUsed = true;
                                                        }
                                                    }
                                                }

                                                // A generation that has generators and a
                                                // weather-driven mode must supply ECS at no less
                                                // than 53 °C, the theta_2nd_e value the message
                                                // reports. For example, Theta_Wm_Ecs 50 throws and
                                                // 55 passes. A generation with an empty
                                                // Generateur_Collection skips this test.
                                                if (53d > lRT_Data_Generation.Theta_Wm_Ecs && lRT_Data_Generation.Generateur_Collection.Count != 0 && lIsWeatherCurveUsed)
                                                {
                                                    throw new InputDataException(string.Format("la distribution groupe ECS (Index = {0}) a une température de distribution ( theta_2nd_e :" + 53d.ToString() + "°C) superieure à la temperature de generation pour l'ECS (Theta_Wm_Ecs: " + lRT_Data_Generation.Theta_Wm_Ecs.ToString() + "°C).", lEmetteur.Distribution_Groupe_ECS.Index), lEmetteur.Distribution_Groupe_ECS);
                                                }

                                                // The second bound applies to the converted
                                                // generation's storage setpoint. When the generation
                                                // has ECS production-storage, Theta_Wm_ProdSto_Ecs
                                                // must be at least 53 °C, so the first matching
                                                // emitter already triggers the test.
                                                if (53d > lGeneration.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs && lRT_Data_Generation.Production_Stockage_ECS_Collection.Count != 0)
                                                {
                                                    throw new InputDataException(string.Format("Distribution du groupe ECS (Index = {0}) la température de distribution (theta_2nd_e: " + 53d.ToString() + "°C) ne peut pas être superieure à la temperature de consigne de stockage ECS de la génération (conventionnelle: " + lGeneration.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs.ToString() + "°C).", lEmetteur.Distribution_Groupe_ECS.Index), lEmetteur.Distribution_Groupe_ECS);
                                                }

                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Défini les connections avec les distributions intergroupe de chaud
                    bool lHas_HeatingGeneratorConnection = false;
                    // Heating state for this generation. lGenerationIsModeHydraulique stays true
                    // until the first heating or mixed intergroup distribution is matched, and
                    // lgener_type_prim then holds that first distribution's Type_Prim.
                    // lMinimumTemperature stays 0 unless it is computed from non-fictive primaries
                    // further down.
                    bool lGeneratorHasChaud = false;
                    bool lGenerationIsModeHydraulique = true;
                    RT_Type_Prim lgener_type_prim = RT_Type_Prim.Fictif;
                    double lMinimumTemperature = 0d;

                    foreach (IRT_Data_Distribution_Intergroupe_Chaud lRT_Data_Distribution_Intergroupe_Chaud in a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                    {
                        // Every intergroup heating distribution must name a generation with a
                        // positive Id_Gen. An entry of neither known kind passes without a
                        // message.
                        if (lRT_Data_Distribution_Intergroupe_Chaud.Id_Gen <= 0)
                        {
                            if (lRT_Data_Distribution_Intergroupe_Chaud is RT_Data_Distribution_Intergroupe_Chaud)
                                throw new InputDataException("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", (RT_Data_Distribution_Intergroupe_Chaud)lRT_Data_Distribution_Intergroupe_Chaud, "Id_Gen");
                            else if (lRT_Data_Distribution_Intergroupe_Chaud is IData_Distribution_Intergroupe_Chaud_Extension)
                                throw new InputDataException("Erreur dans l'extension dynamique nommée : " + lRT_Data_Distribution_Intergroupe_Chaud.Name
                                    + "\n Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                        }
                        // A match sets the general connection flag and lGeneratorHasChaud. The
                        // latter gates the heating generator checks after the mixed part.
                        if (lRT_Data_Distribution_Intergroupe_Chaud.Id_Gen == lRT_Data_Generation.Index)
                        {
                            lHas_EcsConnection = true;
                            // This flag stays true even when an unregistered extension is matched
                            // and never added, so the heating generator checks still run for this
                            // generation.
                            lGeneratorHasChaud = true;

                            //determine le type de gestion primaire : hydraulique, pondérée ou non
                            if (lGenerationIsModeHydraulique)
                            {
                                // Only the first matched distribution sets the reference type.
                                // Each distribution matched after it, heating or mixed, is
                                // compared with that reference in the consistency test at the end
                                // of its block.
                                lgener_type_prim = lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim;
                                lGenerationIsModeHydraulique = false;
                            }

                            // A plain RT distribution is converted. A registered extension is
                            // added as the input object after receiving a new, empty heating
                            // regulation, which is where group distributions are hung below. An
                            // unregistered extension is not added.
                            if (lRT_Data_Distribution_Intergroupe_Chaud is RT_Data_Distribution_Intergroupe_Chaud)
                                lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(Convert_Data_Distribution_Intergroupe_Chaud(lRT_Data_Distribution_Intergroupe_Chaud as RT_Data_Distribution_Intergroupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));
                            else if (lRT_Data_Distribution_Intergroupe_Chaud is IData_Distribution_Intergroupe_Chaud_Extension)
                            {
                                if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeChaud().ContainsKey(((IData_Distribution_Intergroupe_Chaud_Extension)lRT_Data_Distribution_Intergroupe_Chaud).GetType()))
                                {
                                    var lIntergrpExt = lRT_Data_Distribution_Intergroupe_Chaud as NORBEMEX_Data_Distribution_Intergroupe_Chaud;
                                    lIntergrpExt.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
                                    lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(lIntergrpExt);
                                }
                            }

                            // Recherche des distributions de groupe connectées à cette distribution intergroupe de chaud
                            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Groupe.Emetteur_Collection)
                                        {
                                            // A group heating distribution belongs to this
                                            // intergroup when its Id_Dist_1re equals the
                                            // intergroup's Index. The types must agree: a Fictif
                                            // primary accepts no hydraulic secondary, and
                                            // Hydraulique or Mixte primaries refuse fictive ones.
                                            // For example, a Mixte primary with a Fictif secondary
                                            // throws.
                                            if (lEmetteur.Distribution_Groupe_Chaud != null && lEmetteur.Distribution_Groupe_Chaud.Id_Dist_1re == lRT_Data_Distribution_Intergroupe_Chaud.Index)
                                            {
                                                // Vérifie la compatibilité de la distribution intergroupe et des distributions emetteurs
                                                if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Fictif && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Hydraulique)
                                                {
                                                    throw new InputDataException("La distribution de chauffage hydraulique du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution fictive inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Chaud.Index.ToString() + ". Les deux doivent être du même type.");
                                                }
                                                if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Hydraulique && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Chaud.Index.ToString() + ". Les deux doivent être du même type.");
                                                }
                                                if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Mixte && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Chaud.Index.ToString() + ". Les deux doivent être du même type.");
                                                }

                                                // Récupère la distribution primaire de la génération via l'index pour la mettre en connexion avec les distributions secondaires
                                                NORBEMEX_Data_Distribution_Intergroupe_Chaud lCOMETH_Ges_Reg_Primaire_Chaud = lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_Chaud.Index);
                                                // The primary is fetched back from this generation's
                                                // heating primaries by the intergroup Index. It then
                                                // receives a fresh conversion of the group
                                                // distribution, tagged with its emitter and group.
                                                COMETH_Data_Distribution_Groupe_Chaud lCOMETH_Data_Distribution_Groupe_Chaud = Convert_Data_Distribution_Groupe_Chaud(lEmetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                lCOMETH_Data_Distribution_Groupe_Chaud.Id_Em = lEmetteur.Index;
                                                lCOMETH_Data_Distribution_Groupe_Chaud.Id_Gr = lRT_Data_Groupe.Index;
                                                // The secondary is stored inside the primary's
                                                // Ges_Reg_Primaire_Chaud, which the final model
                                                // check inspects to make sure no heating primary is
                                                // left empty.
                                                lCOMETH_Ges_Reg_Primaire_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lCOMETH_Data_Distribution_Groupe_Chaud);
                                            }
                                        }

                                        // dans le cadre des VEC, on recupere les emetteurs branchés sur air soufflé
                                        foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Bouche_Conduit.Emetteur_Collection)
                                            {
                                                // An emitter placed on a B_Bouche_Reprise
                                                // bouche-conduit is refused outright. This test
                                                // comes before the intergroup match, so such an
                                                // emitter throws even when it carries no heating
                                                // distribution.
                                                if (lRT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.B_Bouche_Reprise)
                                                    throw new InputDataException("Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.", lRT_Data_Bouche_Conduit);
                                                // Emitters on the other bouche-conduits follow the
                                                // same matching and type rules as room emitters.
                                                // Their converted distribution is also marked with
                                                // the bouche-conduit and its Index.
                                                if (lEmetteur.Distribution_Groupe_Chaud != null && lEmetteur.Distribution_Groupe_Chaud.Id_Dist_1re == lRT_Data_Distribution_Intergroupe_Chaud.Index)
                                                {
                                                    // Vérifie la compatibilité de la distribution intergroupe et des distributions emetteurs
                                                    if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Fictif && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Hydraulique)
                                                    {
                                                        throw new InputDataException("La distribution de chauffage hydraulique du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution fictive inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Chaud.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }
                                                    if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Hydraulique && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Chaud.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }
                                                    if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Mixte && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Chaud.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }

                                                    // Récupère la distribution primaire de la génération via l'index pour la mettre en connexion avec les distributions secondaires
                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud lCOMETH_Ges_Reg_Primaire_Chaud = lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_Chaud.Index);
                                                    var lCOMETH_Data_Distribution_Groupe_Chaud = Convert_Data_Distribution_Groupe_Chaud(lEmetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.Id_Em = lEmetteur.Index;
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.Id_Gr = lRT_Data_Groupe.Index;
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.IsConnectedToBoucheConduit = true; // Utilisé dans les VEC
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.IdBoucheConduit = lRT_Data_Bouche_Conduit.Index; // Utilisé dans les VEC
                                                    lCOMETH_Ges_Reg_Primaire_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lCOMETH_Data_Distribution_Groupe_Chaud);
                                                }
                                            }
                                        }
                                    }
                                }
                            }

                            // Vérifie qu'il n'y a pas eu de distributions intergroupes fictives et hydrauliques pour la même génération.
                            if (lgener_type_prim == RT_Type_Prim.Fictif)
                            {
                                // Reached when the first matched distribution was Fictif: every
                                // later one must also be Fictif. Otherwise the else branch
                                // requires Hydraulique or Mixte. For example, Hydraulique followed
                                // by Mixte passes, while Mixte followed by Fictif throws. The
                                // first distribution is compared with itself and always passes.
                                if (lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim != RT_Type_Prim.Fictif)
                                    throw new InputDataException("Des distributions intergroupes de types différents sont connectées à une même génération", lRT_Data_Generation);
                            }
                            else if (!(lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Hydraulique || lRT_Data_Distribution_Intergroupe_Chaud.Type_Prim == RT_Type_Prim.Mixte))
                                throw new InputDataException("Des distributions intergroupes de types différents sont connectées à une même génération", lRT_Data_Generation);
                        }
                    }

                    // Distribution intergroupe mixte : partie chauffage
                    foreach(IRT_Data_Distribution_Intergroupe_Mixte lIRT_Data_Distribution_Intergroupe_Mixte in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                    {
                        // Mixed distributions must name a positive Id_Gen. The message always uses
                        // the extension wording, since only extension types are attached below.
                        if (lIRT_Data_Distribution_Intergroupe_Mixte.Id_Gen <= 0)
                            throw new InputDataException("Erreur dans l'extension dynamique nommée : " + lIRT_Data_Distribution_Intergroupe_Mixte.Name
                                + "\n Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur");
                        // Mixed distributions share the heating state with plain heating ones. The
                        // first match among both kinds sets lgener_type_prim, so a mixed
                        // distribution is checked against a plain heating one of the same
                        // generation.
                        if (lIRT_Data_Distribution_Intergroupe_Mixte.Id_Gen == lRT_Data_Generation.Index)
                        {
                            lHas_EcsConnection = true;
                            // A mixed distribution counts as a heating link here. The mixed ECS
                            // part further down treats the same input object as an ECS link.
                            lGeneratorHasChaud = true;

                            //determine le type de gestion primaire : hydraulique, pondérée ou non
                            if (lGenerationIsModeHydraulique)
                            {
                                lgener_type_prim = lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim;
                                lGenerationIsModeHydraulique = false;
                            }

                            // Only registered extension types are attached. In the mixed ECS part
                            // the same registered object is also added as an ECS intergroup, so
                            // one input object ends up in both the heating and the ECS primaries
                            // of the generation.
                            if (lIRT_Data_Distribution_Intergroupe_Mixte is IData_Distribution_Intergroupe_Mixte_Extension)
                            {
                                if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(((IData_Distribution_Intergroupe_Mixte_Extension)lIRT_Data_Distribution_Intergroupe_Mixte).GetType()))
                                {
                                    var lIntergrpExt = lIRT_Data_Distribution_Intergroupe_Mixte as NORBEMEX_Data_Distribution_Intergroupe_Chaud;
                                    lIntergrpExt.Ges_Reg_Primaire_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
                                    // The mixed object gets a new, empty heating regulation before
                                    // being added, just like a plain heating extension.
                                    lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Add(lIntergrpExt);
                                }
                            }

                            // Recherche des distributions de groupe connectées à cette distribution intergroupe de chaud
                            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Groupe.Emetteur_Collection)
                                        {
                                            // Emitter matching and type rules are the same as for
                                            // plain heating distributions, keyed on the mixed
                                            // distribution's Index.
                                            if (lEmetteur.Distribution_Groupe_Chaud != null && lEmetteur.Distribution_Groupe_Chaud.Id_Dist_1re == lIRT_Data_Distribution_Intergroupe_Mixte.Index)
                                            {
                                                // Vérifie la compatibilité de la distribution intergroupe et des distributions emetteurs
                                                if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Fictif && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Hydraulique)
                                                {
                                                    throw new InputDataException("La distribution de chauffage hydraulique du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution fictive inter-groupes d'Index " + lIRT_Data_Distribution_Intergroupe_Mixte.Index.ToString() + ". Les deux doivent être du même type.");
                                                }
                                                if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Hydraulique && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lIRT_Data_Distribution_Intergroupe_Mixte.Index.ToString() + ". Les deux doivent être du même type.");
                                                }
                                                if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Mixte && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lIRT_Data_Distribution_Intergroupe_Mixte.Index.ToString() + ". Les deux doivent être du même type.");
                                                }

                                                // Récupère la distribution primaire de la génération via l'index pour la mettre en connexion avec les distributions secondaires
                                                NORBEMEX_Data_Distribution_Intergroupe_Chaud lCOMETH_Ges_Reg_Primaire_Chaud = lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_Mixte.Index);
                                                COMETH_Data_Distribution_Groupe_Chaud lCOMETH_Data_Distribution_Groupe_Chaud = Convert_Data_Distribution_Groupe_Chaud(lEmetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                lCOMETH_Data_Distribution_Groupe_Chaud.Id_Em = lEmetteur.Index;
                                                lCOMETH_Data_Distribution_Groupe_Chaud.Id_Gr = lRT_Data_Groupe.Index;
                                                lCOMETH_Ges_Reg_Primaire_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lCOMETH_Data_Distribution_Groupe_Chaud);
                                            }
                                        }

                                        // dans le cadre des VEC, on recupere les emetteurs branchés sur air soufflé
                                        foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Bouche_Conduit.Emetteur_Collection)
                                            {
                                                // Emitters on B_Bouche_Reprise bouche-conduits are
                                                // refused here as in the heating part, before any
                                                // match.
                                                if (lRT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.B_Bouche_Reprise)
                                                    throw new InputDataException("Un émetteur ne peut pas être défini sur une bouche-conduit de reprise.", lRT_Data_Bouche_Conduit);
                                                if (lEmetteur.Distribution_Groupe_Chaud != null && lEmetteur.Distribution_Groupe_Chaud.Id_Dist_1re == lIRT_Data_Distribution_Intergroupe_Mixte.Index)
                                                {
                                                    // Vérifie la compatibilité de la distribution intergroupe et des distributions emetteurs
                                                    if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Fictif && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Hydraulique)
                                                    {
                                                        throw new InputDataException("La distribution de chauffage hydraulique du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution fictive inter-groupes d'Index " + lIRT_Data_Distribution_Intergroupe_Mixte.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }
                                                    if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Hydraulique && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lIRT_Data_Distribution_Intergroupe_Mixte.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }
                                                    if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Mixte && lEmetteur.Distribution_Groupe_Chaud.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new InputDataException("La distribution de chauffage fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Chaud.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lIRT_Data_Distribution_Intergroupe_Mixte.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }

                                                    // Récupère la distribution primaire de la génération via l'index pour la mettre en connexion avec les distributions secondaires
                                                    NORBEMEX_Data_Distribution_Intergroupe_Chaud lCOMETH_Ges_Reg_Primaire_Chaud = lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_Mixte.Index);
                                                    COMETH_Data_Distribution_Groupe_Chaud lCOMETH_Data_Distribution_Groupe_Chaud = Convert_Data_Distribution_Groupe_Chaud(lEmetteur.Distribution_Groupe_Chaud, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.Id_Em = lEmetteur.Index;
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.Id_Gr = lRT_Data_Groupe.Index;
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.IsConnectedToBoucheConduit = true; // Utilisé dans les VEC
                                                    lCOMETH_Data_Distribution_Groupe_Chaud.IdBoucheConduit = lRT_Data_Bouche_Conduit.Index; // Utilisé dans les VEC
                                                    lCOMETH_Ges_Reg_Primaire_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Add(lCOMETH_Data_Distribution_Groupe_Chaud);
                                                }
                                            }
                                        }

                                        // Une distribution intergroupe ne peut pas alimenter à la fois des distributions fictives
                                        // sur l'air soufflé de la ventilation et des distributions fictives sur l'air ambiant du groupe
                                        foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud cOMETH_Data_Distribution_Intergroupe_Chaud in lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                                        {
                                            // Walks every heating primary of the generation. The
                                            // first fictive secondary decides whether fictive
                                            // secondaries sit on a bouche-conduit, and any later
                                            // fictive one that differs throws. For example,
                                            // fictive A on a bouche followed by fictive B on room
                                            // air throws, while hydraulic secondaries are ignored.
                                            // The walk runs once per group scanned and also covers
                                            // primaries added by the plain heating loop.
                                            bool? HasConnectionToBouche = null; 

                                            for (int index_DistGpeColl = 0; index_DistGpeColl < cOMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count; index_DistGpeColl++)
                                            {
                                                if (cOMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[index_DistGpeColl].Type_2nd == RT_Type_2nd.Fictif)
                                                {
                                                    if (HasConnectionToBouche.HasValue)
                                                    {
                                                        if (cOMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[index_DistGpeColl].IsConnectedToBoucheConduit != HasConnectionToBouche.Value)
                                                            throw new InputDataException("Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                    }
                                                    // The remembered value is overwritten with each
                                                    // fictive secondary, but it can only ever equal the
                                                    // first one, since any difference has already
                                                    // thrown.
                                                    HasConnectionToBouche = cOMETH_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[index_DistGpeColl].IsConnectedToBoucheConduit;
                                                }
                                            }
                                        }
                                    }
                                }
                            }

                            // Vérifie qu'il n'y a pas eu de distributions intergroupes fictives et hydrauliques pour la même génération.
                            if (lgener_type_prim == RT_Type_Prim.Fictif)
                            {
                                // Same first-wins type consistency as for plain heating, shared
                                // with it through lgener_type_prim.
                                if (lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim != RT_Type_Prim.Fictif)
                                    throw new InputDataException("Des distributions intergroupes de types différents sont connectées à une même génération");
                            }
                            else if (!(lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Hydraulique || lIRT_Data_Distribution_Intergroupe_Mixte.Type_Prim == RT_Type_Prim.Mixte))
                                throw new InputDataException("Des distributions intergroupes de types différents sont connectées à une même génération");
                        }
                    }

                    // Vérifie si la source amont utilise l'eau de réseau (cas spécial : raccordement réseau de chaleur)
                    bool lIsEauReseauUsed = false;
                    // A single upstream source using NA_EauReseau sets this flag. The flag lifts
                    // the rule that fictive primaries must be fed by Elec generators, for heating
                    // and cooling alike.
                    foreach (IRT_Data_Source_Amont lRT_Data_Source_Amont in lRT_Data_Generation.Source_Amont_Collection)
                    {
                        if (lRT_Data_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.NA_EauReseau)
                        {
                            lIsEauReseauUsed = true;
                            break;
                        }
                    }

                    // Sur la génération en train d'être traitée, vérifie si les générateurs sont compris dans les plages de température du projet
                    if (lGeneratorHasChaud)
                    {
                        // Reached only if this generation received heating or mixed primaries.
                        // Generators are read from the converted generation, so ballon assemblies
                        // and extension production-storages appear here as generator entries.
                        foreach (NORBEMEX_Data_Generateur lNORBEMEX_Data_Generateur in lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            // A direct generator with a heating mode marks the heating link. With
                            // a fictive primary and no network water, it must deliver Elec
                            // downstream. With hydraulic or mixed primaries, an Elec generator is
                            // allowed only when it is an electric generator or a stove insert.
                            if (lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_Refroidissement
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Thermofrigopompe)
                            {
                                lHas_HeatingGeneratorConnection = true;

                                // lgener_type_prim holds the first matched primary's type, so
                                // these fluid rules follow that first distribution even when
                                // several are connected.
                                if (lgener_type_prim == RT_Type_Prim.Fictif && !lIsEauReseauUsed)
                                {
                                    // Vérifie la connexion avec des générateurs de type non hydraulique
                                    if (lNORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Elec)
                                    {
                                        throw new InputDataException("Une distribution intergroupe de chauffage fictive doit être connectée à un générateur de chauffage fictif");
                                    }
                                }
                                else if (lgener_type_prim == RT_Type_Prim.Hydraulique || lgener_type_prim == RT_Type_Prim.Mixte)
                                {
                                    // Vérifie la connexion avec des générateurs de type hydraulique
                                    if (lNORBEMEX_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Elec && !(
                                        lNORBEMEX_Data_Generateur is COMETH_Data_Generateur_Electrique || lNORBEMEX_Data_Generateur is COMETH_Data_Generateur_Poele_Insert))
                                    {
                                        throw new InputDataException("Une distribution intergroupe de chauffage hydraulique doit être connectée à un générateur de chauffage hydraulique");
                                    }
                                }
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                // A base-only ballon counts as heating when its first exchanger
                                // generator is Chauffage, Chauffage_ECS or Thermofrigopompe.
                                // Reading position 0 requires the exchanger collection to be
                                // non-empty.
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_BaseSeule)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Thermofrigopompe)
                                    lHas_HeatingGeneratorConnection = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                // Base-plus-backup ballons read positions 0 and 1 as base and
                                // backup, so the collection needs at least two entries. Either one
                                // with a heating mode is enough.
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Appoint = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Thermofrigopompe
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Thermofrigopompe)
                                    lHas_HeatingGeneratorConnection = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                // The AS ballon variant reads the same two positions but accepts
                                // only Chauffage and Chauffage_ECS, not Thermofrigopompe.
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Appoint = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    lHas_HeatingGeneratorConnection = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                // The instantaneous AS variant reads only the base position, again
                                // requiring Chauffage or Chauffage_ECS.
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    lHas_HeatingGeneratorConnection = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is IData_Production_Stockage_Extension)
                            {
                                // For an extension production-storage, only a Chauffage_ECS
                                // exchanger generator marks the generation as heating. The object
                                // must implement NORBEMEX_Data_Assemblage_Ballon or the cast
                                // throws.
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon ICoethData_Sto_Ecs in ((NORBEMEX_Data_Assemblage_Ballon)lNORBEMEX_Data_Generateur).Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    if (ICoethData_Sto_Ecs.IGenerateur_ECS.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    {
                                        lHas_HeatingGeneratorConnection = true;
                                        break;
                                    }
                                }
                             }
                        }
                        // Throws when no generator of this generation was found to heat and the
                        // project holds at least one plain heating intergroup, even one tied to
                        // another generation. When the project holds only mixed distributions,
                        // this test never throws.
                        if (!lHas_HeatingGeneratorConnection && a_RT_Data_Projet.Distribution_Intergroupe_Chaud_Collection.Count != 0)
                        {
                            throw new InputDataException("Une distribution intergroupe de chauffage est présente sans être connectée à une génération de chauffage");
                        }

                        // Vérifie qu'il y a cohérence entre le theta_dep_dim_ch et la plage de fonctionnement des generateurs
                        if (lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count != 0)
                        {
                            // theta_dep_dim_ch n'est lu que dans le cas des gestions primaires non fictives
                            if (lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is COMETH_Data_Distribution_Intergroupe_Chaud)
                            {
                                // Only the last heating primary of the generation decides whether
                                // lMinimumTemperature is computed. If it is non-fictive,
                                // Calcul_Theta_Max_Distribution_Primaire_Ch runs over all heating
                                // primaries. If it is fictive, the comparisons below use 0.
                                if (((COMETH_Data_Distribution_Intergroupe_Chaud)lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1]).Type_Prim != RT_Type_Prim.Fictif)
                                    lMinimumTemperature = Calcul_Theta_Max_Distribution_Primaire_Ch(lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                            }
                            else if (lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1] is IData_Distribution_Intergroupe_Chaud_Extension)
                            {
                                // Extension primaries are read through the RT heating interface to
                                // get their Type_Prim, since they are not COMETH heating
                                // distributions.
                                if (((IRT_Data_Distribution_Intergroupe_Chaud)lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection[lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection.Count - 1]).Type_Prim != RT_Type_Prim.Fictif)
                                    lMinimumTemperature = Calcul_Theta_Max_Distribution_Primaire_Ch(lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection);
                            }

                            // Second pass over the converted generators. Only entries whose own
                            // Id_Fou_Gen is a heating mode are range-checked, so an assembly entry
                            // is checked only if its own mode qualifies.
                            foreach (NORBEMEX_Data_Generateur lNORBEMEX_Data_Generateur in lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                if (lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage
                                    || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_Refroidissement
                                    || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Thermofrigopompe)
                                {
                                    // Theta_max_av_IGen is read through IData_Service_Chauffage,
                                    // so every generator with a heating mode must implement that
                                    // interface.
                                    double lGene_Theta_Max = (lNORBEMEX_Data_Generateur as IData_Service_Chauffage).Theta_max_av_IGen;

                                    // Gestion hydraulique
                                    if (lRT_Data_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.TAdp && (lNORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Elec))
                                    {
                                        // Under TAdp management with a non-Elec generator,
                                        // Theta_Wm_Ch must lie between lMinimumTemperature and the
                                        // generator maximum. For example, a maximum of 70,
                                        // Theta_Wm_Ch 60 and a minimum of 55 pass. Theta_Wm_Ch 75
                                        // fails against the generator, and 50 fails against the
                                        // distributions.
                                        if (lGene_Theta_Max < lRT_Data_Generation.Theta_Wm_Ch)
                                            throw new InputDataException("Chauffage: Plage de fonctionnement de la génération incohérente avec celles des générateurs", lRT_Data_Generation, nameof(RT_Data_Generation.Theta_Wm_Ch));
                                        if (lRT_Data_Generation.Theta_Wm_Ch < lMinimumTemperature)
                                            throw new InputDataException("Chauffage: Plage de fonctionnement des distributions incohérente avec celle de la génération", lRT_Data_Generation, nameof(RT_Data_Generation.Theta_Wm_Ch));
                                    }

                                    // Gestion hydraulique ou mixte
                                    if (lRT_Data_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Dynamique && (lNORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Elec))
                                    {
                                        // Under Dynamique management only the generator maximum is
                                        // compared, directly against lMinimumTemperature: 70
                                        // against 65 passes, 60 against 65 throws. Elec generators
                                        // skip both management rules.
                                        if (lGene_Theta_Max < lMinimumTemperature)
                                            throw new InputDataException("Chauffage: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution : Theta_Max_Gen=" + lGene_Theta_Max.ToString() + "°C < Theta_Dep_Dim_Ch=" + lMinimumTemperature.ToString() + "°C");
                                    }
                                }
                            } // fermeture foreach générateur de chauffage
                        }
                    }

                    // Distribution intergroupe mixte : partie ECS
                    foreach (IRT_Data_Distribution_Intergroupe_Mixte lIRT_Data_Distribution_Intergroupe_Mixte in a_RT_Data_Projet.Distribution_Intergroupe_Mixte_Collection)
                    {
                        if (lIRT_Data_Distribution_Intergroupe_Mixte.Id_Gen <= 0
                            && lIRT_Data_Distribution_Intergroupe_Mixte.Id_PCAD <= 0)
                            throw new InputDataException("Erreur dans l'extension dynamique nommée : " + lIRT_Data_Distribution_Intergroupe_Mixte.Name
                                + "\n Le balise Id_Gen ou Id_PCAD doit être renseignée pour être égale à l'index d'un générateur");
                        // A mixed distribution naming this generation also counts as an ECS link.
                        // lHas_EcsGeneConnection then enables the ECS generator checks below.
                        if (lIRT_Data_Distribution_Intergroupe_Mixte.Id_Gen == lRT_Data_Generation.Index)
                        {
                            // Only this ECS-side flag is set here. The general connection flag was
                            // already set in the mixed heating part for the same Id_Gen.
                            lHas_EcsGeneConnection = true;

                            if (lIRT_Data_Distribution_Intergroupe_Mixte is IData_Distribution_Intergroupe_Mixte_Extension)
                            {
                                if (ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte().ContainsKey(lIRT_Data_Distribution_Intergroupe_Mixte.GetType()))
                                {
                                    // The registered mixed object is cast to the ECS intergroup
                                    // type and given an empty secondary ECS collection. It is then
                                    // added to the ECS primaries of the generation found through
                                    // Id_Gen.
                                    NORBEMEX_Data_Distribution_Intergroupe_ECS lIntergp = lIRT_Data_Distribution_Intergroupe_Mixte as NORBEMEX_Data_Distribution_Intergroupe_ECS;
                                    lIntergp.Dist_Second_ECS_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Distribution_Groupe_ECS>();
                                    lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_Mixte.Id_Gen).Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Add(lIRT_Data_Distribution_Intergroupe_Mixte as NORBEMEX_Data_Distribution_Intergroupe_ECS);
                                }
                            }

                            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Emetteur_ECS lEmetteur in lRT_Data_Groupe.Emetteur_ECS_Collection)
                                        {
                                            // ECS emitters are matched on Id_Dist_Primaire against
                                            // the mixed distribution's Index and converted with
                                            // the same SHAB or SU surface rule. No production
                                            // temperature test is made on this path.
                                            if (lEmetteur.Distribution_Groupe_ECS.Id_Dist_Primaire == lIRT_Data_Distribution_Intergroupe_Mixte.Index)
                                            {
                                                lHas_EcsConnection = true;
                                                // The generation and the mixed object are fetched
                                                // back through Id_Gen and Index, the same way as on
                                                // the plain ECS path.
                                                COMETH_Data_Generation lGeneration = lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_Mixte.Id_Gen);
                                                NORBEMEX_Data_Distribution_Intergroupe_ECS lInterGp_ECS = lGeneration.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.GetElementAtIndex(lIRT_Data_Distribution_Intergroupe_Mixte.Index);

                                                double lSH;
                                                if (lRT_Data_Zone.Usage == RT_Usage.MaisonIndividuelle || lRT_Data_Zone.Usage == RT_Usage.BatimentCollectif)
                                                {
                                                    lSH = lRT_Data_Groupe.SHAB * lEmetteur.Rat_em_e;
                                                }
                                                else
                                                {
                                                    lSH = lRT_Data_Groupe.SU * lEmetteur.Rat_em_e;
                                                }

                                                COMETH_Data_Distribution_Groupe_ECS lDist_Ballon_ECS = Convert_Data_Distribution_Groupe_ECS(lEmetteur.Distribution_Groupe_ECS, lRT_Data_Zone.Usage, lSH, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                lDist_Ballon_ECS.Id_Em = lEmetteur.Index;
                                                lDist_Ballon_ECS.Id_Gr = lRT_Data_Groupe.Index;

                                                lInterGp_ECS.Dist_Second_ECS_Collection.Add(lDist_Ballon_ECS);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // Connexion Distribution intergroupe ECS à la Génération - Vérification de la compatibilité avec les générateurs
                    if (lHas_EcsGeneConnection)
                    {
                        // Reached when an ECS or mixed intergroup distribution named this
                        // generation. A direct generator with an ECS or Chauffage_ECS mode marks
                        // ECS production. For ballon assemblies, the base position and, when
                        // present, the backup position are checked for those two modes.
                        foreach (NORBEMEX_Data_Generateur lNORBEMEX_Data_Generateur in lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            if (lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                            {
                                lHas_ProductionEcs = true;
                                // A direct ECS generator must not deliver Elec downstream. Ballon
                                // assemblies are not subject to this fluid rule.
                                if (lNORBEMEX_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Elec)
                                    throw new InputDataException("Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_BaseSeule)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    lHas_ProductionEcs = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Appoint = ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.ECS
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    lHas_ProductionEcs = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Ballon)
                            {
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Appoint = ((COMETH_Data_Assemblage_Ballon_AS_Ballon)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[1].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.ECS
                                    || lId_Fou_Gen_Appoint == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    lHas_ProductionEcs = true;
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_AS_Instantane)
                            {
                                RT_Types_Fonctionnements_Generateur lId_Fou_Gen_Base = ((COMETH_Data_Assemblage_Ballon_AS_Instantane)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS.Id_Fou_Gen;
                                if (lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.ECS
                                    || lId_Fou_Gen_Base == RT_Types_Fonctionnements_Generateur.Chauffage_ECS)
                                    lHas_ProductionEcs = true;
                            }
                        }
                        // Unlike the heating test, this one looks only at this generation's ECS
                        // primaries. It throws when the generation holds at least one of them but
                        // no generator or assembly was found to produce ECS.
                        if (!lHas_ProductionEcs && lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection.Count != 0)
                        {
                            throw new InputDataException("Une distribution intergroupe d'ECS doit être connectée à un générateur d'ECS");
                        }
                    }

                    // Défini les connections avec les distributions intergroupe de froid
                    bool lHas_CoolingGeneratorConnection = false;
                    // The cold state mirrors the heating state. The first matched cold intergroup
                    // sets lgener_type_prim_fr. lMinimumTemperature_Fr keeps its starting value of
                    // 100 unless it is computed from non-fictive primaries below, and it then
                    // serves as the upper bound for generation and generator temperatures.
                    bool lGeneratorHasFroid = false;
                    bool lGenerationIsModeHydraulique_Fr = true;
                    RT_Type_Prim lgener_type_prim_fr = RT_Type_Prim.Fictif;
                    double lMinimumTemperature_Fr = 100d;

                    foreach (RT_Data_Distribution_Intergroupe_Froid lRT_Data_Distribution_Intergroupe_Froid in a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                    {
                        // Every cold intergroup must name a positive Id_Gen. The loop treats each
                        // entry as the plain RT type, so this path has no extension branch.
                        if (lRT_Data_Distribution_Intergroupe_Froid.Id_Gen <= 0)
                            throw new InputDataException("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", lRT_Data_Distribution_Intergroupe_Froid, "Id_Gen");
                        if (lRT_Data_Distribution_Intergroupe_Froid.Id_Gen == lRT_Data_Generation.Index)
                        {
                            lGeneratorHasFroid = true;
                            lHas_EcsConnection = true;

                            if (lGenerationIsModeHydraulique_Fr)
                            {
                                // As for heating, only the first matched cold distribution sets
                                // the reference type for the consistency test.
                                lgener_type_prim_fr = lRT_Data_Distribution_Intergroupe_Froid.Type_Prim;
                                lGenerationIsModeHydraulique_Fr = false;
                            }

                            // Cold primaries are always converted. The group distributions found
                            // below are hung under the Ges_Reg_Primaire_Froid of the converted
                            // object, which is fetched back by Index.
                            lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Add(Convert_Data_Distribution_Intergroupe_Froid(lRT_Data_Distribution_Intergroupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite));

                            // Recherche des distributions de groupe connectées à cette distribution intergroupe de froid
                            foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                            {
                                foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                                {
                                    foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        // Every group of every building gets a key here, with
                                        // false, as soon as one generation has a cold intergroup
                                        // distribution naming it. Only the value true counts in
                                        // the final check.
                                        if (!lGroupe_Associe_PCAD_Ou_Gene.ContainsKey(lRT_Data_Groupe))
                                            lGroupe_Associe_PCAD_Ou_Gene.Add(lRT_Data_Groupe, false);

                                        foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Groupe.Emetteur_Collection)
                                        {
                                            if (lEmetteur.Distribution_Groupe_Froid != null && lEmetteur.Distribution_Groupe_Froid.Id_Dist_1re == lRT_Data_Distribution_Intergroupe_Froid.Index)
                                            {
                                                // Here the primary is fetched and the group
                                                // distribution converted before the type checks run,
                                                // but a type mismatch still throws before anything
                                                // is added.
                                                COMETH_Data_Distribution_Intergroupe_Froid lCOMETH_Ges_Reg_Primaire_Froid = lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_Froid.Index);
                                                COMETH_Data_Distribution_Groupe_Froid lCOMETH_Data_Distribution_Groupe_Froid = Convert_Data_Distribution_Groupe_Froid(lEmetteur.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);

                                                // Vérifie la compatibilité de la distribution intergroupe et des distributions emetteurs
                                                if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Fictif && lEmetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Hydraulique)
                                                {
                                                    throw new InputDataException("La distribution de refroidissement hydraulique du groupe d'Index " + lEmetteur.Distribution_Groupe_Froid.Index.ToString() + " est reliée à une distribution fictive inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Froid.Index.ToString() + ". Les deux doivent être du même type.");
                                                }
                                                if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Hydraulique && lEmetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new InputDataException("La distribution de refroidissement fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Froid.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Froid.Index.ToString() + ". Les deux doivent être du même type.");
                                                }
                                                if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Mixte && lEmetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                {
                                                    throw new InputDataException("La distribution de refroidissement fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Froid.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Froid.Index.ToString() + ". Les deux doivent être du même type.");
                                                }

                                                lCOMETH_Data_Distribution_Groupe_Froid.Id_Em = lEmetteur.Index;
                                                lCOMETH_Data_Distribution_Groupe_Froid.Id_Gr = lRT_Data_Groupe.Index;
                                                lCOMETH_Ges_Reg_Primaire_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(lCOMETH_Data_Distribution_Groupe_Froid);
                                                // Setting the group to true records that a cold
                                                // intergroup feeds it. The climatised-group check at
                                                // the end of the method reads this mark.
                                                lGroupe_Associe_PCAD_Ou_Gene[lRT_Data_Groupe] = true;
                                            }
                                        }

                                        // dans le cadre des VEC, on recupere les emetteurs branchés sur air soufflé
                                        foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            foreach (RT_Data_Emetteur lEmetteur in lRT_Data_Bouche_Conduit.Emetteur_Collection)
                                            {
                                                // Emitters on bouche-conduits follow the same cold
                                                // matching and type rules. They are tagged with the
                                                // bouche-conduit Index, and their group is also
                                                // marked as fed by a cold source.
                                                if (lEmetteur.Distribution_Groupe_Froid != null && lEmetteur.Distribution_Groupe_Froid.Id_Dist_1re == lRT_Data_Distribution_Intergroupe_Froid.Index)
                                                {
                                                    // Vérifie la compatibilité de la distribution intergroupe et des distributions emetteurs
                                                    if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Fictif && lEmetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Hydraulique)
                                                    {
                                                        throw new InputDataException("La distribution de refroidissement hydraulique du groupe d'Index " + lEmetteur.Distribution_Groupe_Froid.Index.ToString() + " est reliée à une distribution fictive inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Froid.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }
                                                    if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Hydraulique && lEmetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new InputDataException("La distribution de refroidissement fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Froid.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Froid.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }
                                                    if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Mixte && lEmetteur.Distribution_Groupe_Froid.Type_2nd == E_Type_2nd.Fictif)
                                                    {
                                                        throw new InputDataException("La distribution de refroidissement fictive  du groupe d'Index " + lEmetteur.Distribution_Groupe_Froid.Index.ToString() + " est reliée à une distribution hydraulique inter-groupes d'Index " + lRT_Data_Distribution_Intergroupe_Froid.Index.ToString() + ". Les deux doivent être du même type.");
                                                    }

                                                    COMETH_Data_Distribution_Intergroupe_Froid lCOMETH_Ges_Reg_Primaire_Froid = lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.GetElementAtIndex(lRT_Data_Distribution_Intergroupe_Froid.Index);
                                                    COMETH_Data_Distribution_Groupe_Froid lCOMETH_Data_Distribution_Groupe_Froid = Convert_Data_Distribution_Groupe_Froid(lEmetteur.Distribution_Groupe_Froid, a_RT_Data_Projet.Simu.Type_Etude_Sensibilite);
                                                    lCOMETH_Data_Distribution_Groupe_Froid.Id_Em = lEmetteur.Index;
                                                    lCOMETH_Data_Distribution_Groupe_Froid.Id_Gr = lRT_Data_Groupe.Index;
                                                    lCOMETH_Data_Distribution_Groupe_Froid.IsConnectedToBoucheConduit = true; // Utilisé dans les VEC
                                                    lCOMETH_Data_Distribution_Groupe_Froid.IdBoucheConduit = lRT_Data_Bouche_Conduit.Index; // Utilisé dans les VEC
                                                    lCOMETH_Ges_Reg_Primaire_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Add(lCOMETH_Data_Distribution_Groupe_Froid);
                                                    lGroupe_Associe_PCAD_Ou_Gene[lRT_Data_Groupe] = true;
                                                }
                                            }
                                        }

                                        // Une distribution intergroupe ne peut pas alimenter à la fois des distributions fictives
                                        // sur l'air soufflé de la ventilation et des distributions fictives sur l'air ambiant du groupe
                                        foreach (COMETH_Data_Distribution_Intergroupe_Froid lCOMETH_Data_Distribution_Intergroupe_Froid in lCOMETH_Generation.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                                        {
                                            // Same fictive bouche-versus-room rule as for heating.
                                            // It applies to every cold primary of the generation
                                            // and runs once per group scanned.
                                            bool? HasConnectionToBouche = null;

                                            for (int index_DistGpeColl = 0; index_DistGpeColl < lCOMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count; index_DistGpeColl++)
                                            {
                                                if (lCOMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[index_DistGpeColl].Type_2nd == RT_Type_2nd.Fictif)
                                                {
                                                    if (HasConnectionToBouche.HasValue)
                                                    {
                                                        if (lCOMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[index_DistGpeColl].IsConnectedToBoucheConduit != HasConnectionToBouche.Value)
                                                            throw new InputDataException("Une distribution intergroupe fictive ne peut pas être reliée à la fois à une émission/distribution sur l'air soufflé de la ventilation et une émission/distribution sur l'air ambiant du groupe");
                                                    }
                                                    HasConnectionToBouche = lCOMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection[index_DistGpeColl].IsConnectedToBoucheConduit;
                                                }
                                            }
                                        }
                                    }
                                }
                            }

                            // Vérifie qu'il n'y a pas eu de distributions intergroupes fictives et hydrauliques pour la même génération.
                            if (lgener_type_prim_fr == RT_Type_Prim.Fictif)
                            {
                                // First-wins cold type consistency: after a Fictif first
                                // distribution, later ones must be Fictif; otherwise they must be
                                // Hydraulique or Mixte.
                                if (lRT_Data_Distribution_Intergroupe_Froid.Type_Prim != RT_Type_Prim.Fictif)
                                    throw new InputDataException("Des distributions intergroupes de types différents sont connectées à une même génération");
                            }
                            else if (!(lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Hydraulique || lRT_Data_Distribution_Intergroupe_Froid.Type_Prim == RT_Type_Prim.Mixte))
                                throw new InputDataException("Des distributions intergroupes de types différents sont connectées à une même génération");
                        }
                    }

                    if (lGeneratorHasFroid)
                    {
                        // Récupère les générateurs de la génération, y compris ceux des assemblages de ballons
                        List<NORBEMEX_Data_Generateur> lGenerateurs_Froid = new List<NORBEMEX_Data_Generateur>();
                        // The cold generator list opens up ballon assemblies. For base-only and
                        // base-plus-backup ballons, every exchanger generator is added, so a
                        // cooling generator inside a ballon is checked like a direct one.
                        foreach (NORBEMEX_Data_Generateur lNORBEMEX_Data_Generateur in lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_BaseSeule)
                            {
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lEchangeur in ((COMETH_Data_Assemblage_Ballon_BaseSeule)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    lGenerateurs_Froid.Add(lEchangeur.IGenerateur_ECS);
                                }
                            }
                            else if (lNORBEMEX_Data_Generateur is COMETH_Data_Assemblage_Ballon_Base_et_Appoint)
                            {
                                foreach (NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon lEchangeur in ((COMETH_Data_Assemblage_Ballon_Base_et_Appoint)lNORBEMEX_Data_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection)
                                {
                                    lGenerateurs_Froid.Add(lEchangeur.IGenerateur_ECS);
                                }
                            }
                            else
                                lGenerateurs_Froid.AddRange(lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Generateur_Collection);
                        }

                        foreach (NORBEMEX_Data_Generateur lNORBEMEX_Data_Generateur in lGenerateurs_Froid)
                        {
                            // The cooling modes are Refroidissement, Chauffage_Refroidissement,
                            // Thermofrigopompe and Refroidissement_Direct. Fictive primaries
                            // without network water need Elec generators. Hydraulic and mixed
                            // primaries refuse every Elec generator, with no exception for
                            // electric types as in heating.
                            if (lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_Refroidissement
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Thermofrigopompe
                                || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_Direct)
                            {
                                // One cooling generator is enough to satisfy the
                                // cooling-connection test below, even if the fluid rules then
                                // throw on another one.
                                lHas_CoolingGeneratorConnection = true;
                                if (lgener_type_prim_fr == RT_Type_Prim.Fictif && !lIsEauReseauUsed)
                                {
                                    // Vérifie la connexion avec des générateurs de type non hydraulique
                                    if (lNORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Elec)
                                    {
                                        throw new InputDataException("Une distribution intergroupe de refroidissement fictive doit être connectée à un générateur de refroidissement non hydraulique");
                                    }
                                }
                                else if (lgener_type_prim_fr == RT_Type_Prim.Hydraulique || lgener_type_prim_fr == RT_Type_Prim.Mixte)
                                {
                                    // Vérifie la connexion avec des générateurs de type hydraulique
                                    if (lNORBEMEX_Data_Generateur.Id_Fl_Aval == E_Id_Fluide.Elec)
                                    {
                                        throw new InputDataException("Une distribution intergroupe de refroidissement hydraulique doit être connectée à un générateur de refroidissement hydraulique");
                                    }
                                }
                            }
                        }
                        // The count is project-wide, but this code is reached only when this
                        // generation has cold primaries, so it is never 0 here. The test therefore
                        // reduces to whether a cooling generator was found.
                        if (!lHas_CoolingGeneratorConnection && a_RT_Data_Projet.Distribution_Intergroupe_Froid_Collection.Count != 0)
                        {
                            throw new InputDataException("Une distribution intergroupe de refroidissement doit être connectée à un générateur de refroidissement");
                        }

                        // Vérifie qu'il y a cohérence entre le theta_dep_dim_fr et la plage de fonctionnement des generateurs
                        if (lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count != 0)
                        {
                            // Only the last cold primary decides. If it is non-fictive,
                            // Calcul_Theta_Max_Distribution_Primaire_Fr over all cold primaries
                            // replaces the starting value of 100.
                            if (lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection
                                [lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection.Count - 1].Type_Prim != RT_Type_Prim.Fictif)
                                lMinimumTemperature_Fr = Calcul_Theta_Max_Distribution_Primaire_Fr(lCOMETH_Data_Projet.Generation_Collection[lCOMETH_Data_Projet.Generation_Collection.Count - 1].Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection);

                            foreach (NORBEMEX_Data_Generateur lNORBEMEX_Data_Generateur in lGenerateurs_Froid)
                            {
                                if (lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement
                                    || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_Refroidissement
                                    || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Thermofrigopompe
                                    || lNORBEMEX_Data_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_Direct)
                                {
                                    // Theta_min_av_IGen is read through
                                    // IData_Service_Refroidissement, so every generator with a
                                    // cooling mode must implement that interface.
                                    double lGene_Theta_Min = (lNORBEMEX_Data_Generateur as IData_Service_Refroidissement).Theta_min_av_IGen;

                                    // Gestion hydraulique
                                    if (lRT_Data_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.TAdp && (lNORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Elec))
                                    {
                                        // Under TAdp management with a non-Elec generator,
                                        // Theta_Wm_Fr must lie between the generator minimum and
                                        // lMinimumTemperature_Fr. For example, a minimum of 6,
                                        // Theta_Wm_Fr 7 and a bound of 12 pass. Theta_Wm_Fr 5
                                        // fails against the generator, and 14 fails against the
                                        // distributions.
                                        if (lGene_Theta_Min > lRT_Data_Generation.Theta_Wm_Fr)
                                            throw new InputDataException("Refroidissement: plage de fonctionnement de la génération incompatible avec celle des générateurs", lRT_Data_Generation, nameof(RT_Data_Generation.Theta_Wm_Fr));
                                        if (lRT_Data_Generation.Theta_Wm_Fr > lMinimumTemperature_Fr)
                                            throw new InputDataException("Refroidissement: plage de fonctionnement des distributions incohérente avec celle de la génération", lRT_Data_Generation, nameof(RT_Data_Generation.Theta_Wm_Fr));
                                    }

                                    // Gestion hydraulique ou mixte
                                    if (lRT_Data_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Dynamique && (lNORBEMEX_Data_Generateur.Id_Fl_Aval != E_Id_Fluide.Elec))
                                    {
                                        // Under Dynamique management the generator minimum is
                                        // compared with lMinimumTemperature_Fr directly: 6 against
                                        // 12 passes, 14 against 12 throws.
                                        if (lGene_Theta_Min > lMinimumTemperature_Fr)
                                            throw new InputDataException("Refroidissement: plage de fonctionnement des générateurs incompatible avec celles des réseaux de distribution: Theta_Min_Gen=" + lGene_Theta_Min.ToString() + "°C > Theta_Dep_Dim_Fr=" + lMinimumTemperature_Fr.ToString() + "°C");
                                    }
                                }
                            }
                        }
                    }

                    // Distributions de chaud et de froid des centrales de traitement d'air
                    foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection)
                    {
                        // Every mechanical ventilation of every zone is rescanned for each
                        // generation, so the Id_Gen tests and coherence calls below repeat once
                        // per generation.
                        foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                        {
                            foreach (IRT_Data_Ventilation_Mecanique lIRT_Data_Ventilation_Mecanique in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                            {
                                // Extension ventilations are skipped before any test, so their CTA
                                // distributions are never attached or checked here.
                                if (lIRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                                    continue;

                                bool lIs_CTA_Reversible = false;
                                bool lIs_CTA = false;
                                // lIs_CTA covers CTA and CTA_Recyclage, and lIs_CTA_Reversible
                                // covers their reversible forms. Other ventilation types may carry
                                // no CTA distribution at all.
                                lIs_CTA = lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Recyclage || lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA;
                                lIs_CTA_Reversible = lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Recyclage_Reversible || lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Reversible;

                                // Objects that are not RT_Data_Ventilation_Mecanique give null
                                // here and are skipped as well.
                                RT_Data_Ventilation_Mecanique lRT_Data_Ventilation_Mecanique = lIRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique;
                                if (lRT_Data_Ventilation_Mecanique == null)
                                    continue;

                                // Only CTA types may have heating CTA distributions.
                                // TestCoherenceCtaChaud receives the collection along with the
                                // Is_Antigel, Is_Prechaud and Is_ChaudHR flags before any
                                // per-distribution work.
                                if (lRT_Data_Ventilation_Mecanique.Distribution_CTA_Chaud_Collection.Count > 0)
                                {
                                    if (lIs_CTA || lIs_CTA_Reversible)
                                    {
                                        TestCoherenceCtaChaud(lRT_Data_Ventilation_Mecanique.Distribution_CTA_Chaud_Collection, lRT_Data_Ventilation_Mecanique.Is_Antigel, lRT_Data_Ventilation_Mecanique.Is_Prechaud, lRT_Data_Ventilation_Mecanique.Is_ChaudHR);
                                        foreach (RT_Data_Distribution_CTA_Chaud lRT_Data_Distribution_CTA_Chaud in lRT_Data_Ventilation_Mecanique.Distribution_CTA_Chaud_Collection)
                                        {
                                            // Each heating CTA distribution needs a positive
                                            // Id_Gen. The test is repeated for every generation.
                                            if (lRT_Data_Distribution_CTA_Chaud.Id_Gen <= 0)
                                            {
                                                throw new InputDataException("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", lRT_Data_Distribution_CTA_Chaud, "Id_Gen");
                                            }
                                            // For each group of the zone, this records whether a
                                            // cold source reaches it through a reversible CTA. A
                                            // group is marked true when one of its bouche-conduits
                                            // names a ventilation of the zone and the CTA being
                                            // scanned is reversible. The marking happens before,
                                            // and independently of, the Id_Gen match.
                                            foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                            {
                                                if (!lGroupe_Associe_PCAD_Ou_Gene.ContainsKey(lRT_Data_Groupe))
                                                    lGroupe_Associe_PCAD_Ou_Gene.Add(lRT_Data_Groupe, false);
                                                foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                                {
                                                    foreach (IRT_Data_Ventilation_Mecanique lVentilation in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                                                    {
                                                        if (lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == lVentilation.Index && lIs_CTA_Reversible)
                                                        {
                                                            lGroupe_Associe_PCAD_Ou_Gene[lRT_Data_Groupe] = true;
                                                            break;
                                                        }
                                                    }
                                                }
                                            }
                                            // A distribution naming this generation is converted
                                            // together with its ventilation. It records one
                                            // (group, ventilation) pair per bouche-conduit of the
                                            // zone that names this ventilation, so two
                                            // bouche-conduits of one group give two equal pairs
                                            // here.
                                            if (lRT_Data_Distribution_CTA_Chaud.Id_Gen == lRT_Data_Generation.Index)
                                            {
                                                // A heating CTA link counts as a downstream link for
                                                // the final test on this generation.
                                                lHas_EcsConnection = true;
                                                COMETH_Data_Generation lGeneration = lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lRT_Data_Distribution_CTA_Chaud.Id_Gen);
                                                COMETH_Data_Distribution_CTA_Chaud lCOMETH_Data_Distribution_CTA_Chaud = Convert_Data_Dist_CTA_Chaud(lRT_Data_Distribution_CTA_Chaud, lIRT_Data_Ventilation_Mecanique);
                                                foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                                {
                                                    foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                                    {
                                                        if (lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == lIRT_Data_Ventilation_Mecanique.Index)
                                                        {
                                                            lCOMETH_Data_Distribution_CTA_Chaud.List_Id_Gr_Ven.Add(new Tuple<int, int>(lRT_Data_Groupe.Index, lIRT_Data_Ventilation_Mecanique.Index));
                                                        }
                                                    }
                                                }
                                                // The distribution is added to the generation found
                                                // through its Id_Gen, which here is the generation
                                                // being processed.
                                                lGeneration.Gestion_Regulation_Generation.Dist_CTA_Chaud_Collection.Add(lCOMETH_Data_Distribution_CTA_Chaud);
                                            }
                                        }
                                    }
                                    else
                                        throw new InputDataException("Vous ne pouvez pas connecter un réseau distribution CTA de chaud à des simple flux ou double flux", lRT_Data_Ventilation_Mecanique);
                                }
                                else if (lIs_CTA || lIs_CTA_Reversible)
                                {
                                    // A CTA with no heating CTA distribution may not declare
                                    // Is_Antigel, Is_Prechaud or Is_ChaudHR. Each of these flags
                                    // set to Oui throws, naming its own field.
                                    if (lRT_Data_Ventilation_Mecanique.Is_Antigel == RT_Oui_Non.Oui)
                                        throw new InputDataException("Votre centrale de traitement d'air possède un antigel mais pas de système de distribution chaud de CTA", lRT_Data_Ventilation_Mecanique, nameof(RT_Data_Ventilation_Mecanique.Is_Antigel));
                                    if (lRT_Data_Ventilation_Mecanique.Is_Prechaud == RT_Oui_Non.Oui)
                                        throw new InputDataException("Votre centrale de traitement d'air possède une batterie de préchaud mais pas de système de distribution chaud de CTA", lRT_Data_Ventilation_Mecanique, nameof(RT_Data_Ventilation_Mecanique.Is_Prechaud));
                                    if (lRT_Data_Ventilation_Mecanique.Is_ChaudHR == RT_Oui_Non.Oui)
                                        throw new InputDataException("Votre centrale de traitement d'air possède un système d'humidification mais pas de système de distribution chaud de CTA", lRT_Data_Ventilation_Mecanique, nameof(RT_Data_Ventilation_Mecanique.Is_ChaudHR));
                                }

                                if (lRT_Data_Ventilation_Mecanique.Distribution_CTA_Froid != null)
                                {
                                    if (lIs_CTA || lIs_CTA_Reversible)
                                    {
                                        // A cold CTA distribution requires Is_Prefroid to be set,
                                        // except in the Bbio and Bbio_Cep modes, where the missing
                                        // battery is accepted.
                                        if (lRT_Data_Ventilation_Mecanique.Is_Prefroid == RT_Oui_Non.Non
                                            && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.Bbio
                                            && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.Bbio_Cep)
                                            throw new InputDataException("Vous avez connecté une distribution cta de froid alors que vous n'avez pas de batterie de (pré)refroidissement", lRT_Data_Ventilation_Mecanique, nameof(RT_Data_Ventilation_Mecanique.Is_Prefroid));
                                        // Only an Id_Gen of exactly 0 throws here, while the
                                        // heating CTA test rejects any value that is not positive.
                                        if (lRT_Data_Ventilation_Mecanique.Distribution_CTA_Froid.Id_Gen == 0)
                                        {
                                            throw new InputDataException("Le balise Id_Gen doit être renseignée pour être égale à l'index d'un générateur", lRT_Data_Ventilation_Mecanique.Distribution_CTA_Froid, "Id_Gen");
                                        }
                                        if (lRT_Data_Ventilation_Mecanique.Distribution_CTA_Froid.Id_Gen == lRT_Data_Generation.Index)
                                        {
                                            // A cold CTA link also counts as a downstream link for
                                            // this generation.
                                            lHas_EcsConnection = true;
                                            COMETH_Data_Generation lGeneration = lCOMETH_Data_Projet.Generation_Collection.GetElementAtIndex(lRT_Data_Ventilation_Mecanique.Distribution_CTA_Froid.Id_Gen);
                                            COMETH_Data_Distribution_CTA_Froid lCOMETH_Data_Distribution_CTA_Froid = Convert_Data_Dist_CTA_Froid(lRT_Data_Ventilation_Mecanique.Distribution_CTA_Froid, lIRT_Data_Ventilation_Mecanique);
                                            foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                            {
                                                foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                                {
                                                    if (lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == lIRT_Data_Ventilation_Mecanique.Index)
                                                    {
                                                        // Tuple pairs compare by value, so each (group,
                                                        // ventilation) pair is stored once even when several
                                                        // bouche-conduits of the group name the ventilation.
                                                        Tuple<int, int> lId_Gr_Ven = new Tuple<int, int>(lRT_Data_Groupe.Index, lIRT_Data_Ventilation_Mecanique.Index);
                                                        if (!lCOMETH_Data_Distribution_CTA_Froid.List_Id_Gr_Ven.Contains(lId_Gr_Ven))
                                                            lCOMETH_Data_Distribution_CTA_Froid.List_Id_Gr_Ven.Add(lId_Gr_Ven);
                                                    }
                                                }
                                            }
                                            // A ventilation has at most one cold CTA distribution,
                                            // so it adds at most one entry to the generation it
                                            // names.
                                            lGeneration.Gestion_Regulation_Generation.Dist_CTA_Froid_Collection.Add(lCOMETH_Data_Distribution_CTA_Froid);
                                        }
                                    }
                                    else
                                        throw new InputDataException("Vous ne pouvez pas connecter un réseau distribution CTA de froid à des simple flux ou double flux", lRT_Data_Ventilation_Mecanique);
                                }
                                else if ((lIs_CTA || lIs_CTA_Reversible)
                                    && lRT_Data_Ventilation_Mecanique.Is_Prefroid == RT_Oui_Non.Oui
                                    && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.Bbio
                                    && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.Bbio_Cep)
                                {
                                    // A CTA that declares pre-cooling with no cold distribution
                                    // throws, except in the Bbio modes.
                                    throw new InputDataException("Votre centrale de traitement d'air possède une batterie de (pré)refroidissement mais pas de système de distribution", lRT_Data_Ventilation_Mecanique, nameof(RT_Data_Ventilation_Mecanique.Is_Prefroid));
                                }
                            }
                        }
                    }

                    // A direct cooling distribution on the generation counts as a downstream link
                    // on its own.
                    if (lRT_Data_Generation.Distribution_Rafraichissement_Direct_Collection.Count > 0)
                    {
                        lHas_EcsConnection = true;
                    }
                    // Outside Bbio and Bbio_Cep, a generation with no link of any kind is
                    // rejected. An ECS intergroup that names it but has no ECS emitter does not
                    // set the flag.
                    if (!lHas_EcsConnection
                        && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.Bbio
                        && a_RT_Data_Projet.Simu.Mode_Calcul_RT != E_Mode_de_calcul.Bbio_Cep)
                        throw new InputDataException("Une génération n'a pas été connectée à un réseau de distribution intergroupe de chaud, de froid, d'ECS ou de CTA.", lRT_Data_Generation);
                }

                // Evacuation_EG intergroup distributions are converted one by one and appended. No
                // connection rule in this method involves them.
                foreach (RT_Data_Distribution_Evacuation_EG_Intergroupe item in a_RT_Data_Projet.Distribution_Intergroupe_Evacuation_EG_Collection)
                {
                    lCOMETH_Data_Projet.Distribution_Intergroupe_Evacuation_EG_Collection.Add(Convert_Data(item));
                }

                // Raccordement à un système de froid pour les climatisés
                foreach (RT_Data_Batiment lRT_Data_Batiment in a_RT_Data_Projet.Batiment_Collection) 
                {
                    // The climatised-group check runs after all generations.
                    // lGroupe_Associe_PCAD_Ou_Gene now holds the marks set by cold intergroups and
                    // reversible CTAs across every generation.
                    foreach (RT_Data_Zone lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        bool lHas_Distribution_CTA_Froid = false;
                        // A zone counts as having a cold CTA distribution if any of its RT
                        // ventilations carries one, whatever generation it names and whatever
                        // groups its bouche-conduits serve.
                        foreach (IRT_Data_Ventilation_Mecanique lIRT_Data_Ventilation_Mecanique in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                        {
                            if (lIRT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique && ((RT_Data_Ventilation_Mecanique)lIRT_Data_Ventilation_Mecanique).Distribution_CTA_Froid != null)
                            {
                                lHas_Distribution_CTA_Froid = true;
                            }
                        }

                        foreach (RT_Data_Groupe lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                        {
                            // A group that is climatised, or in category RT_RCBCAiEC, passes if it
                            // has the value true in lGroupe_Associe_PCAD_Ou_Gene. It also
                            // passes if any mechanical ventilation of its zone carries a cold CTA
                            // distribution. Otherwise the project is rejected.
                            if ((lRT_Data_Groupe.Is_Climatise == RT_Oui_Non.Oui || lRT_Data_Groupe.Categorie_CE == E_Categorie_CE.RT_RCBCAiEC)
                                && !(lGroupe_Associe_PCAD_Ou_Gene.ContainsKey(lRT_Data_Groupe) && lGroupe_Associe_PCAD_Ou_Gene[lRT_Data_Groupe]) && !lHas_Distribution_CTA_Froid)
                            {
                                throw new InputDataException("Le groupe " + lRT_Data_Groupe.Index.ToString() + " du projet est supposé climatisé alors qu'il n'est pas relié à un système de production de froid", lRT_Data_Groupe);
                            }
                        }
                    }
                }

                // The map is not read again after the climatised check.
                lGroupe_Associe_PCAD_Ou_Gene = null;

                // Validation du modèle des générations
                foreach (COMETH_Data_Generation lGeneration in lCOMETH_Data_Projet.Generation_Collection)
                {
                    // Final model check over every converted generation: each heating, cold and
                    // ECS primary must have received at least one group distribution. This catches
                    // primaries whose Index no emitter named. Primaries attached to PCAD objects
                    // are not part of this check.
                    foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud lNORBEMEX_Data_Distribution_Intergroupe_Chaud in lGeneration.Gestion_Regulation_Generation.Dist_Primaire_Chaud_Collection)
                    {
                        // Heating primaries keep their secondaries inside Ges_Reg_Primaire_Chaud,
                        // so plain and extension heating or mixed objects are all counted in the
                        // same place.
                        if (lNORBEMEX_Data_Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count == 0)
                            throw new InputDataException("Une distribution intergroupe en chaud n'a pas été connecté à une distribution du groupe");
                    }
                    foreach (COMETH_Data_Distribution_Intergroupe_Froid lCOMETH_Data_Distribution_Intergroupe_Froid in lGeneration.Gestion_Regulation_Generation.Dist_Primaire_Froid_Collection)
                    {
                        if (lCOMETH_Data_Distribution_Intergroupe_Froid.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection.Count == 0)
                            throw new InputDataException("Une distribution intergroupe en froid n'a pas été connecté à une distribution du groupe");
                    }
                    foreach (NORBEMEX_Data_Distribution_Intergroupe_ECS lNORBEMEX_Data_Distribution_Intergroupe_ECS in lGeneration.Gestion_Regulation_Generation.Dist_Primaire_ECS_Collection)
                    {
                        // ECS primaries hold their secondaries directly. Registered extensions
                        // received an empty collection earlier, so one left without emitters
                        // throws here.
                        if (lNORBEMEX_Data_Distribution_Intergroupe_ECS.Dist_Second_ECS_Collection.Count == 0)
                            throw new InputDataException("Une distribution intergroupe en ECS n'a pas été connecté à une distribution du groupe");
                    }
                }

            }

            // The project is returned only after every rule above has passed. Its collections were
            // filled in place throughout the method.
            return lCOMETH_Data_Projet;
        }

        #endregion
    }

    #endregion
}
