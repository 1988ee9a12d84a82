/*
 * Turns one RT zone description into a COMETH zone ready for simulation, rejecting invalid input
 * with RT_Data_Exception along the way. It first briefly unlocks the zone and the project-wide
 * RT_Data_Projet.IsModifiable flag to force Is_Traversant to Non for some usages. It then
 * validates the zone, computes each group's share of the total SHAB or SURT, and builds the
 * typology from that. Next it converts every group, attaching occupation and derogation
 * coefficients taken from a usage table. Ventilation, checked per calculation mode, follows, then
 * the DAV flow balance and the climatic wells. The order matters: groups need the typology,
 * ventilation needs the converted groups' bouches, and the DAV check reads the converted
 * ventilation collection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Entree.Bat;
using RT2012.Extensions;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using RT2012.Entree.Ven;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    static partial class Prepro_RT
    {

        /// <summary>
        /// Returns a new COMETH_Data_Zone and writes Is_Traversant on the input zone. The masks,
        /// orientation lists and altitude are only passed through to each group conversion. The
        /// simulation settings choose the calculation mode, which decides whether EA, ventilation
        /// systems and climatic wells are converted. An unsupported mode raises
        /// NotSupportedException, but only after the groups, EA and permeability have already been
        /// built.
        /// </summary>
        internal static COMETH.COMETH_Data_Zone Convert_Data(RT_Data_Zone a_RT_Data_Zone, RT2012.Entree.Eex.RT_Data_Simu aRT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RT2012.Entree.Eex.E_Classe_Altitude aAltitude)
        {

            // Both the zone's local flag and the static project flag are opened so Is_Traversant
            // can be written, and both are closed again right after. Any other code reading
            // RT_Data_Projet.IsModifiable sees true during this short window.
            a_RT_Data_Zone.IsLocalModifiable = true;
            RT_Data_Projet.IsModifiable = true;

            // For these continuously occupied or night-time usages the zone is always treated as
            // non-traversant, whatever the user entered.
            if (a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Occupation_Continue ||
                a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Hotel_1_etoile_partie_nuit ||
                a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Hotel_2_etoile_partie_nuit ||
                a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Hotel_3_etoile_partie_nuit ||
                 a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Hotel_4_etoile_partie_nuit ||
                 a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Residence_medicalisee ||
                 a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Residence_Etudiante)
            {
                a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Non;
            }

            a_RT_Data_Zone.IsLocalModifiable = false;
            RT_Data_Projet.IsModifiable = false;

            var lRes_COMETH_Data_Zone = new COMETH_Data_Zone();

            RT2012.Extensions.Enums.E_Mode_de_calcul laMode_Calcul_RT = aRT_Data_Simu.Mode_Calcul_RT;
            string laDepartement = aRT_Data_Simu.Departement;

            // The COMETH zone keeps the RT index, so results can be matched back to the input
            // zone.
            lRes_COMETH_Data_Zone.Index = a_RT_Data_Zone.Index;

            // Dwelling usages need a strictly positive SHON_RT and at least one dwelling. Zero or
            // negative values are rejected before any area or typology work is done.
            if (a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle)
            {
                if (a_RT_Data_Zone.SHON_RT <= 0.0)
                {
                    throw new RT_Data_Exception("La SHON_RT de la zone doit être strictement supérieure à 0 en logement individuel ou collectif.", a_RT_Data_Zone, "SHON_RT");
                }
                if (a_RT_Data_Zone.NB_logement < 1)
                {
                    throw new RT_Data_Exception("Le nombre de logement ne peut pas être strictement inférieur à 1 en logement individuel ou collectif."
                        , a_RT_Data_Zone, "Nb_Logement");
                }
            }

            // For dwellings the total is the sum of group SHAB; for every other usage it is the
            // sum of group SURT. The same total is later handed to the typology and to each group
            // conversion.
            double lTotal_Shon_Shab_Surt = 0;

            foreach (RT_Data_Groupe lRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
            {
                if (a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle)
                {
                    lTotal_Shon_Shab_Surt += lRT_Data_Groupe.SHAB;
                }
                else
                {
                    lTotal_Shon_Shab_Surt += lRT_Data_Groupe.SURT;
                }
            }

            // Each group's share of the total, in collection order. For example, SHAB 60 and 40
            // give a total of 100 and proportions 0.6 and 0.4. If the total is zero or negative,
            // the array keeps its default 0.0f entries instead of dividing.
            float[] larr_Proportion = new float[a_RT_Data_Zone.Groupe_Collection.Count];
            if (lTotal_Shon_Shab_Surt > 0.0)
            {
                int i = 0;
                foreach (RT_Data_Groupe lRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    if (a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle)
                    {
                        larr_Proportion[i] = (float)(lRT_Data_Groupe.SHAB / lTotal_Shon_Shab_Surt);
                    }
                    else
                    {
                        larr_Proportion[i] = (float)(lRT_Data_Groupe.SURT / lTotal_Shon_Shab_Surt);
                    }
                    ++i;
                }
            }

            // Usage must be set before the typology is built, because the typology depends on it.
            if (a_RT_Data_Zone.Usage == RT2012.Extensions.RT_Usage.NON_RENSEIGNE)
            {
                throw new RT_Data_Exception("L'usage de la zone n'est pas renseigné.", a_RT_Data_Zone);
            }

            // The flag is still false when passed to the typology conversion. The group loop below
            // sets it and uses it to reject a second hall in the zone.
            bool hall = false;  // permet de savoir s'il y a un hall dans la zone
            // The typology gets the custom Rat_l switch and value, the dwelling count, the usage,
            // the area total and proportions, the mode and the sensitivity study type. Every group
            // conversion below receives the result, so it must be built first.
            lRes_COMETH_Data_Zone.Typologie = Prepro_Scenario.Convert_Data_Typologie(a_RT_Data_Zone.is_Rat_l == E_Is_Rat_l.Personnalisees, a_RT_Data_Zone.Rat_l, hall, a_RT_Data_Zone.NB_logement, a_RT_Data_Zone.Usage, lTotal_Shon_Shab_Surt, larr_Proportion, "", laMode_Calcul_RT, aRT_Data_Simu.Type_Etude_Sensibilite);

            // Attribution de la hauteur de la zone càd la distance entre le point le plus bas de la zone et le point le plus haut de la zone
            lRes_COMETH_Data_Zone.Hauteur_Zone = a_RT_Data_Zone.Hauteur_Zone;

            // A zero or negative zone height is rejected. Hauteur_Moyenne below adds half of this
            // height to the zone base height, e.g. base 3.0 and height 6.0 give 6.0.
            if (a_RT_Data_Zone.Hauteur_Zone <= 0.0)
            {
                throw new RT_Data_Exception("La hauteur entre le point le plus bas de la zone et le point le plus haut de la zone doit être strictement positive", a_RT_Data_Zone, "hauteur_zone");
            }

            // hauteur du barycentre de la zone
            lRes_COMETH_Data_Zone.Hauteur_Moyenne = a_RT_Data_Zone.Hauteur + (0.5 * a_RT_Data_Zone.Hauteur_Zone);

            // An empty zone is rejected here, after the area loops above have run over zero
            // groups.
            if (a_RT_Data_Zone.Groupe_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Une zone doit contenir au moins un groupe.", a_RT_Data_Zone);
            }
            if (a_RT_Data_Zone.Groupe_Collection != null)
            {
                foreach (RT_Data_Groupe lRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    // NF EN 15665 - Annexes nationales - Tableau NA.14
                    // NF EN 15665 - Annexes nationales - Tableau NA.15
                    double lPocc; double lPderog;
                    // Usages missing from the switch keep 0.0 for both coefficients.
                    lPocc = 0.0; lPderog = 0.0;
                    // The table gives the occupation and derogation coefficients from the zone
                    // usage. For example, Residentiel_collectif yields Pocc 0.7 and Pderog 0.25,
                    // and the restaurant usages yield 0.9 and 0.1. The value is the same for every
                    // group of the zone, but it is recomputed on each iteration.
                    switch (a_RT_Data_Zone.Usage)
                    {
                        case RT2012.Extensions.RT_Usage.Maison_individuelle:
                        case RT2012.Extensions.RT_Usage.Bureaux:
                        case RT2012.Extensions.RT_Usage.Hopital_partie_jour:
                            lPocc = 0.5; lPderog = 0.25;
                            break;

                        case RT2012.Extensions.RT_Usage.Residentiel_collectif:
                            lPocc = 0.7; lPderog = 0.25;
                            break;

                        case RT2012.Extensions.RT_Usage.Creche_garderie_pouponniere:
                        case RT2012.Extensions.RT_Usage.Ecole_Primaire:
                        case RT2012.Extensions.RT_Usage.Secondaire_partie_jour:
                        case RT2012.Extensions.RT_Usage.Universite:
                            lPocc = 0.7; lPderog = 0.4;
                            break;

                        case RT2012.Extensions.RT_Usage.Secondaire_partie_nuit:
                        case RT2012.Extensions.RT_Usage.Occupation_Continue:
                        case RT2012.Extensions.RT_Usage.Hotel_1_2_etoile_partie_jour:
                        case RT2012.Extensions.RT_Usage.Hotel_3_4_etoile_partie_jour:

                        case RT2012.Extensions.RT_Usage.Hotel_1_etoile_partie_nuit:
                        case RT2012.Extensions.RT_Usage.Hotel_2_etoile_partie_nuit:
                        case RT2012.Extensions.RT_Usage.Hotel_3_etoile_partie_nuit:
                        case RT2012.Extensions.RT_Usage.Hotel_4_etoile_partie_nuit:
                        case RT2012.Extensions.RT_Usage.Residence_medicalisee:
                        case RT2012.Extensions.RT_Usage.Hopital_partie_nuit:
                        case RT2012.Extensions.RT_Usage.Residence_Etudiante:
                            lPocc = 0.8; lPderog = 0.25;
                            break;

                        case RT2012.Extensions.RT_Usage.Restauration_continue:
                        case RT2012.Extensions.RT_Usage.Restauration_1_Repas_Jour_5_7:
                        case RT2012.Extensions.RT_Usage.Restauration_2_Repas_Jour_6_7:
                        case RT2012.Extensions.RT_Usage.Restauration_2_repas_Jour_7_7:
                        case RT2012.Extensions.RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                        case RT2012.Extensions.RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:

                            lPocc = 0.9; lPderog = 0.1;
                            break;

                        case RT2012.Extensions.RT_Usage.Centre_commercial_Magasin_ZI:
                        case RT2012.Extensions.RT_Usage.Industrie_3_87j_7j:
                        case RT2012.Extensions.RT_Usage.Industrie_8_18:
                            lPocc = 0.7; lPderog = 0.1;
                            break;
                        case RT2012.Extensions.RT_Usage.Gymnase_Sportif_Scolaire:
                        case RT2012.Extensions.RT_Usage.Aerogare:
                        case RT2012.Extensions.RT_Usage.Gymnase_Municipal_Privee:
                            lPocc = 0.9; lPderog = 0.0;
                            break;

                        case RT2012.Extensions.RT_Usage.Tribunal:
                            lPocc = 0.5; lPderog = 0.1;
                            break;
                    }

                    // DAV is true for this group when any of its bouches points, through
                    // Id_Systeme_Mecanique, to a zone ventilation of type Utilisateur. The break
                    // leaves only the inner loop, but once DAV is set no later step clears it.
                    bool DAV = false;
                    foreach (IRT_Data_Ventilation_Mecanique lIRT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                        {
                            if (lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Utilisateur && lIRT_Data_Ventilation_Mecanique.Index == lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique)
                            {
                                DAV = true;
                                break;
                            }
                        }
                    }
                    // Pocc goes into the group conversion, while Pderog is only assigned after it,
                    // on the returned object. The zone's ventilation collection is passed so the
                    // group can resolve its bouches against it.
                    lRes_COMETH_Data_Zone.Groupe_Collection.Add(Convert_Data(lRT_Data_Groupe, aRT_Data_Simu, lRes_COMETH_Data_Zone.Typologie, lTotal_Shon_Shab_Surt, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Zone.Ventilation_Mecanique_Collection, lPocc, a_RT_Data_Zone.Usage, aAltitude, DAV));

                    // Groups are appended in input order, so Hall_Index is the position of the
                    // hall group in both collections. A second group flagged as hall raises an
                    // exception.
                    if (lRT_Data_Groupe.Is_Hall == RT_Oui_Non.OUI)
                    {
                        if (hall == true)
                        {
                            throw new RT_Data_Exception("Il ne peut pas y avoir plus d'un hall dans la zone.", a_RT_Data_Zone);
                        }
                        hall = true;
                        lRes_COMETH_Data_Zone.Hall_Index = lRes_COMETH_Data_Zone.Groupe_Collection.Count - 1;
                    }

                    // Attribution des coefficients d'occupation et de dérogation à chaque groupe
                    lRes_COMETH_Data_Zone.Groupe_Collection[lRes_COMETH_Data_Zone.Groupe_Collection.Count - 1].Pocc = lPocc;
                    // The last element of the collection is always the group converted in this
                    // iteration, since exactly one was just added.
                    lRes_COMETH_Data_Zone.Groupe_Collection[lRes_COMETH_Data_Zone.Groupe_Collection.Count - 1].Pderog = lPderog;
                }
                // A zone with a single group that is not marked as hall gets that group flagged as
                // hall on the COMETH side only. Hall_Index is not updated by this step.
                if (a_RT_Data_Zone.Groupe_Collection.Count == 1 && a_RT_Data_Zone.Groupe_Collection[0].Is_Hall == RT_Oui_Non.Non)
                {
                    lRes_COMETH_Data_Zone.Groupe_Collection[0].Is_Hall = true;
                }
            }

            if (lRes_COMETH_Data_Zone.Groupe_Collection != null)
            {
                // Af_zone and At_zone are reset and then rebuilt as the sum of the converted
                // groups' Af and At.
                lRes_COMETH_Data_Zone.Af_zone = 0.0;
                lRes_COMETH_Data_Zone.At_zone = 0.0;
                foreach (COMETH_Data_Groupe lCOMETH_Data_Groupe in lRes_COMETH_Data_Zone.Groupe_Collection)
                {
                    lRes_COMETH_Data_Zone.Af_zone += lCOMETH_Data_Groupe.Af;
                    lRes_COMETH_Data_Zone.At_zone += lCOMETH_Data_Groupe.At;
                }
            }
            // EA data is converted only in the Th_C and Th_EC modes. It runs after the groups
            // because it receives the finished COMETH zone.
            if (laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                Convert_Data_EA(a_RT_Data_Zone, lRes_COMETH_Data_Zone, lRes_COMETH_Data_Zone.Typologie);
            }

            // Permeability is converted in every mode and also receives the sensitivity study
            // type.
            Convert_Data_Permea(a_RT_Data_Zone, lRes_COMETH_Data_Zone, lRes_COMETH_Data_Zone.Typologie, aRT_Data_Simu.Type_Etude_Sensibilite);

            //Collection temporaire des bouches de la Zone
            COMETH_Data_Bouche_Conduit_Collection lCOMETH_Data_Bouche_Conduit_Collection = new COMETH_Data_Bouche_Conduit_Collection();
            // Every converted bouche of every group is gathered into one list, which is passed to
            // each ventilation conversion below.
            foreach (COMETH_Data_Groupe lCOMETH_Data_Groupe in lRes_COMETH_Data_Zone.Groupe_Collection)
            {
                foreach (COMETH_Data_Bouche_Conduit lCOMETH_Data_Bouche_Conduit in lCOMETH_Data_Groupe.Bouche_Conduit_Collection)
                {
                    lCOMETH_Data_Bouche_Conduit_Collection.Add(lCOMETH_Data_Bouche_Conduit);
                }
            }

            // In Th_B, Th_EB and Tic_ref the zone's own ventilation systems are not used. A single
            // system is built from a fresh default RT_Data_Ventilation_Mecanique, with no RT
            // bouche list and with all the zone's converted bouches.
            if (laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_B || laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EB || laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Tic_ref)
            {

                COMETH_Data_Ventilation_Mecanique lCOMETH_Data_Ventilation_Mecanique = new COMETH_Data_Ventilation_Mecanique();


                lCOMETH_Data_Ventilation_Mecanique = Convert_Data(new RT_Data_Ventilation_Mecanique(), lRes_COMETH_Data_Zone.Typologie, laMode_Calcul_RT, aRT_Data_Simu.Type_Etude_Sensibilite, null, lCOMETH_Data_Bouche_Conduit_Collection);

                lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lCOMETH_Data_Ventilation_Mecanique);
            }
            else if (laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {

                // Each RT system is handled according to its type: balanced types, simple flux, or
                // natural/hybrid. Any other type is skipped without error.
                foreach (IRT_Data_Ventilation_Mecanique lRT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                {
                    // Balanced systems gather the RT bouches whose Id_Systeme_Mecanique equals the
                    // system Index. A Reprise bouche marks extraction, and any other bouche type
                    // counts as supply. Both kinds are required.
                    if (lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA || lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Double_Flux || lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Utilisateur || lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Free_Cooling || lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Puits_Climatique || lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.RT_2000)
                    {
                        RT_Data_Bouche_Conduit_Collection lRT_Data_Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection();

                        bool bouche_soufflage = false;
                        bool bouche_reprise = false;
                        foreach (RT_Data_Groupe lRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                            {
                                if (lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == lRT_Data_Ventilation_Mecanique.Index)
                                {
                                    lRT_Data_Bouche_Conduit_Collection.Add(lRT_Data_Bouche_Conduit);
                                    if (lRT_Data_Bouche_Conduit.Type_Bouche_Conduit == RT_Type_Bouche_Conduit.Reprise)
                                    {
                                        bouche_reprise = true;
                                    }
                                    else
                                    {
                                        bouche_soufflage = true;
                                    }
                                }
                            }
                        }

                        if (bouche_soufflage && bouche_reprise)
                        {
                            // A plain RT system is converted directly. A registered extension type
                            // is added to the collection as it is, and if it also implements
                            // Partie_I and double flux, a converted COMETH copy is added as well,
                            // so that system gets two entries. An unregistered extension raises
                            // NotAKnownExtension. A system that is neither kind adds nothing.
                            if (lRT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique)
                            {
                                COMETH_Data_Ventilation_Mecanique lCOMETH_Data_Ventilation_Mecanique = new COMETH_Data_Ventilation_Mecanique();
                                lCOMETH_Data_Ventilation_Mecanique = Convert_Data(lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique, lRes_COMETH_Data_Zone.Typologie, laMode_Calcul_RT, aRT_Data_Simu.Type_Etude_Sensibilite, lRT_Data_Bouche_Conduit_Collection, lCOMETH_Data_Bouche_Conduit_Collection);

                                lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lCOMETH_Data_Ventilation_Mecanique);
                            }
                            else if (lRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                            {
                                if (Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataVentilationMecanique().ContainsKey(lRT_Data_Ventilation_Mecanique.GetType()))
                                {
                                    lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lRT_Data_Ventilation_Mecanique as NORBEMEX_Data_Ventilation_Mecanique);
                                    if (lRT_Data_Ventilation_Mecanique is IRT_Data_Ventil_Meca_Partie_I && lRT_Data_Ventilation_Mecanique is IRT_Data_Double_Flux)
                                    {
                                        COMETH_Data_Ventilation_Mecanique lCOMETH_Data_Ventilation_Mecanique = new COMETH_Data_Ventilation_Mecanique();
                                        lCOMETH_Data_Ventilation_Mecanique = Convert_Data(lRT_Data_Ventilation_Mecanique as IRT_Data_Double_Flux, lRes_COMETH_Data_Zone.Typologie, laMode_Calcul_RT, aRT_Data_Simu.Type_Etude_Sensibilite, lRT_Data_Bouche_Conduit_Collection, lCOMETH_Data_Bouche_Conduit_Collection);

                                        lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lCOMETH_Data_Ventilation_Mecanique);
                                    }
                                }
                                else
                                {
                                    throw new Extensions.NotAKnownExtension(lRT_Data_Ventilation_Mecanique.GetType());
                                }
                            }

                        }
                        else
                        {
                            // When both kinds are missing, this reprise check is reached first, so
                            // its message is the one reported.
                            if (bouche_reprise == false)
                            {
                                if (lRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + lRT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise");
                                }
                                else
                                {
                                    throw new RT_Data_Exception("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise", lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                }
                            }
                            // This point is reached only when a reprise bouche exists, so the
                            // missing part is the supply bouche. Extension systems report by name
                            // because they cannot be passed as RT_Data_Ventilation_Mecanique.
                            if (bouche_soufflage == false)
                            {
                                if (lRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + lRT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage");
                                }
                                else
                                {
                                    throw new RT_Data_Exception("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage", lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                }
                            }
                            else
                            {
                                if (lRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + lRT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise");
                                }
                                else
                                {
                                    throw new RT_Data_Exception("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise", lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                }
                            }
                        }

                    }
                    else if (lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.SimpleFlux)
                    {
                        // Collects the bouches linked to this simple flux system the same way as
                        // for balanced systems, across all groups of the zone.
                        RT_Data_Bouche_Conduit_Collection lRT_Data_Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection();
                        foreach (RT_Data_Groupe lRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                            {
                                if (lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == lRT_Data_Ventilation_Mecanique.Index)
                                {
                                    lRT_Data_Bouche_Conduit_Collection.Add(lRT_Data_Bouche_Conduit);
                                }
                            }
                        }

                        // The first bouche fixes the direction. Any later bouche of a different
                        // type throws, e.g. [Soufflage, Soufflage] passes while [Soufflage,
                        // Reprise] fails on the second bouche.
                        int soufflage__Reprise = -1; // -1 : indéfinie , 0 : reprise , 1 : soufflage
                        foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Bouche_Conduit_Collection)
                        {

                            if (soufflage__Reprise == -1)
                            {
                                soufflage__Reprise = (int)lRT_Data_Bouche_Conduit.Type_Bouche_Conduit;
                            }
                            else if (soufflage__Reprise != (int)lRT_Data_Bouche_Conduit.Type_Bouche_Conduit)
                            {
                                throw new RT_Data_Exception("Une ventilation simple flux ne peut pas être connectée à la fois à une bouche de soufflage et de repris", lRT_Data_Bouche_Conduit);
                            }

                        }

                        // A simple flux system needs at least one linked bouche. Registered
                        // extensions are added as they are, plus a converted copy when they also
                        // implement double flux. Unlike the balanced branch, no Partie_I test is
                        // made here.
                        if (lRT_Data_Bouche_Conduit_Collection.Count != 0)
                        {
                            if (lRT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique)
                            {
                                COMETH_Data_Ventilation_Mecanique lCOMETH_Data_Ventilation_Mecanique = new COMETH_Data_Ventilation_Mecanique();
                                lCOMETH_Data_Ventilation_Mecanique = Convert_Data(lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique, lRes_COMETH_Data_Zone.Typologie, laMode_Calcul_RT, aRT_Data_Simu.Type_Etude_Sensibilite, lRT_Data_Bouche_Conduit_Collection, lCOMETH_Data_Bouche_Conduit_Collection);

                                lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lCOMETH_Data_Ventilation_Mecanique);
                            }
                            else if (lRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                            {
                                if (Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataVentilationMecanique().ContainsKey(lRT_Data_Ventilation_Mecanique.GetType()))
                                {
                                    lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lRT_Data_Ventilation_Mecanique as NORBEMEX_Data_Ventilation_Mecanique);

                                    if (lRT_Data_Ventilation_Mecanique is IRT_Data_Double_Flux)
                                    {
                                        COMETH_Data_Ventilation_Mecanique lCOMETH_Data_Ventilation_Mecanique = new COMETH_Data_Ventilation_Mecanique();
                                        lCOMETH_Data_Ventilation_Mecanique = Convert_Data(lRT_Data_Ventilation_Mecanique as IRT_Data_Double_Flux, lRes_COMETH_Data_Zone.Typologie, laMode_Calcul_RT, aRT_Data_Simu.Type_Etude_Sensibilite, lRT_Data_Bouche_Conduit_Collection, lCOMETH_Data_Bouche_Conduit_Collection);

                                        lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.Add(lCOMETH_Data_Ventilation_Mecanique);
                                    }
                                }
                                else
                                {
                                    throw new Extensions.NotAKnownExtension(lRT_Data_Ventilation_Mecanique.GetType());
                                }

                            }
                        }
                        else
                        {
                            if (lRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                            {
                                throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + lRT_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux n'a pas été raccordée à une bouche + conduit");
                            }
                            else
                            {
                                throw new RT_Data_Exception("Une ventilation simple flux n'a pas été raccordée à une bouche + conduit", lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                            }
                        }
                    }
                    else if (lRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Nat_Hybride)
                    {
                        if (lRT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique)
                        {
                            COMETH_Data_Ventilation_Naturelle_Hybride lCOMETH_Data_Ventilation_Naturelle_Hybride = Convert_Data(lRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique, a_RT_Data_Zone, lRes_COMETH_Data_Zone.Typologie, a_RT_Data_Zone.Hauteur_Zone);
                            lRes_COMETH_Data_Zone.Ventilation_Naturelle_Hybride_Collection.Add(lCOMETH_Data_Ventilation_Naturelle_Hybride);
                        }
                    }


                }
            }
            else
            {
                // Reached for any mode outside Th_B, Th_EB, Tic_ref, Th_C and Th_EC.
                throw new NotSupportedException("Mode de calcul non supporté");
            }

            // The four sums total the flows of every bouche attached to a DAV system. Repris and
            // soufflage flows are both added as stored, and the check below requires each total to
            // be exactly zero.
            double lQv_souf_ZN_dep_occ = 0.0;
            double lQv_souf_ZN_dep_inocc = 0.0;
            double lQv_souf_CH_dep_occ = 0.0;
            double lQv_souf_CH_dep_inocc = 0.0;
            int v1 = 0;
            foreach (COMETH_Data_Groupe lCOMETH_Data_Groupe in lRes_COMETH_Data_Zone.Groupe_Collection)
            {
                foreach (COMETH_Data_Bouche_Conduit lCOMETH_Data_Bouche_Conduit in lCOMETH_Data_Groupe.Bouche_Conduit_Collection)
                {
                    // The system is looked up by the converted bouche's Index_Systeme_Mecanique in
                    // the collection filled above. This loop must therefore run after the
                    // ventilation conversion.
                    NORBEMEX_Data_Ventilation_Mecanique lNORBEMEX_Data_Ventilation_Mecanique = lRes_COMETH_Data_Zone.Ventilation_Mecanique_Collection.GetElementAtIndex(lCOMETH_Data_Bouche_Conduit.Index_Systeme_Mecanique);
                    if (lNORBEMEX_Data_Ventilation_Mecanique is Extensions.Ventilation_Mecanique.IData_Ventilation_Mecanique_DAV)
                    {
                        // Only non-extension DAV systems turn the balance check on. Bouches of
                        // extension DAV systems are still summed and flagged.
                        if (!(lNORBEMEX_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension))
                        {
                            v1 = 1;
                        }

                        if (lCOMETH_Data_Bouche_Conduit is COMETH_Data_Bouche_Conduit_Repris)
                        {
                            lQv_souf_ZN_dep_occ += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_occ;
                            lQv_souf_ZN_dep_inocc += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_inocc;
                            lQv_souf_CH_dep_occ += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep_occ;
                            lQv_souf_CH_dep_inocc += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep_inocc;
                        }
                        else if (lCOMETH_Data_Bouche_Conduit is COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            lQv_souf_ZN_dep_occ += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_occ;
                            lQv_souf_ZN_dep_inocc += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_inocc;
                            lQv_souf_CH_dep_occ += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep_occ;
                            lQv_souf_CH_dep_inocc += (lCOMETH_Data_Bouche_Conduit as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep_inocc;
                        }
                        // Every bouche tied to a DAV system is flagged, whether it is repris,
                        // soufflage or another type.
                        lCOMETH_Data_Bouche_Conduit.Is_DAV_Connected = true;
                    }
                }
            }

            // The check is skipped entirely when no non-extension DAV system is present.
            // Otherwise, a single non-zero sum, e.g. an occupied ZN total of 0.2, is enough to
            // raise the exception.
            if (v1 == 1)
            {
                if (lQv_souf_ZN_dep_occ != 0 || lQv_souf_ZN_dep_inocc != 0 || lQv_souf_CH_dep_occ != 0 || lQv_souf_CH_dep_inocc != 0)
                {
                    throw new RT_Data_Exception("La différence des débits volumiques soufflés et repris reliés à une CTA DAV n'est pas nulle");
                }
            }


            lCOMETH_Data_Bouche_Conduit_Collection = null;


            // Climatic wells are converted only in Th_C and Th_EC. The checks below read the RT
            // ventilation systems, not the converted ones.
            if (laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || laMode_Calcul_RT == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                foreach (RT_Data_Puits_Climatique lRT_Puits_Climatique in a_RT_Data_Zone.Puits_Climatique_Collection)
                {
                    bool puit_climatique_present = false;
                    // A well must be referenced by at least one system through
                    // Id_Puits_Climatique. A simple flux system feeding it may not have any
                    // Reprise bouche, and a system of type Utilisateur may not feed a well at all.
                    foreach (IRT_Data_Ventilation_Mecanique lIRT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        if (lIRT_Data_Ventilation_Mecanique.Id_Puits_Climatique == lRT_Puits_Climatique.Index)
                        {
                            puit_climatique_present = true;
                            if (lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.SimpleFlux)
                            {
                                foreach (RT_Data_Groupe lRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                                {
                                    foreach (RT_Data_Bouche_Conduit lRT_Data_Bouche_Conduit in lRT_Data_Groupe.Bouche_Conduit_Collection)
                                    {
                                        if (lRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == lIRT_Data_Ventilation_Mecanique.Index)
                                        {
                                            if (lRT_Data_Bouche_Conduit.Type_Bouche_Conduit == RT_Type_Bouche_Conduit.Reprise)
                                            {
                                                if (lIRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                                                {
                                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + lIRT_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique");
                                                }
                                                else
                                                {
                                                    throw new RT_Data_Exception("Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique", lIRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            else if (lIRT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Utilisateur)
                            {
                                if (lIRT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : " + lIRT_Data_Ventilation_Mecanique.Name + "\n Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit climatique");
                                }
                                else
                                {
                                    throw new RT_Data_Exception("Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit climatique", lIRT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                }
                            }
                        }
                    }
                    // A well that no system references is rejected. The well is only appended
                    // after all of its linked systems have passed the checks.
                    if (puit_climatique_present == false)
                    {
                        throw new RT_Data_Exception("Un puits climatique n'a pas été connecté à une ventilation mécanique", lRT_Puits_Climatique);
                    }

                    lRes_COMETH_Data_Zone.Puits_Climatique_Collection.Add(Convert_Data(lRT_Puits_Climatique));
                }
            }
            // The caller receives the finished zone. The input zone keeps the Is_Traversant value
            // set at the start.
            return lRes_COMETH_Data_Zone;
        }

    }
}
