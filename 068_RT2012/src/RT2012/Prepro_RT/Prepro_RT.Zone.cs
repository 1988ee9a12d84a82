/*
 * Converts one RT zone into a COMETH zone, checking the input as it goes and throwing
 * RT_Data_Exception when the data is inconsistent. First it sets Is_Traversant on the source zone
 * and checks the zone's area and household count. It then computes each group's share of the total
 * area, builds the typology, and converts every group with usage-dependent Pocc/Pderog values and
 * a flag telling whether the group is served by a CTA. Zone totals Af/At are summed from the
 * converted groups, and EA and permeability conversions follow. Ventilation is then converted
 * according to the calculation mode, using the bouche-conduits already converted with the groups,
 * so groups must be built first. Last come a flow-balance check on DAV-connected bouche-conduits
 * and, in Th_C/Th_EC, validation and conversion of climatic wells.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;


using RT2012.Entree.Bat;
using RT2012.Extensions;
using RT2012.Typologie;








using System.Xml.Linq;


namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        /// <summary>
        /// Builds and returns a new COMETH_Data_Zone; the only change made to the input is
        /// Is_Traversant. The mask collection, the two orientation lists and the altitude class are
        /// not read here: they are handed unchanged to each group conversion. Any validation
        /// failure throws, and the Is_Traversant update has already been applied by then.
        /// </summary>
        internal COMETH.COMETH_Data_Zone Convert_Data(RT2012.Entree.Bat.RT_Data_Zone a_RT_Data_Zone
                                                                              , RT2012.Entree.Eex.RT_Data_Simu aRT_Data_Simu
                                                                              , COMETH.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection
                                                                              , List<double> aCollect_Ori_Alpha
                                                                              , List<double> aCollect_Ori_Beta
                                                                              , RT2012.Entree.Eex.E_Classe_Altitude aAltitude)
        {
            // Is_Traversant is written only while IsLocalModifiable is true, and the flag is set
            // back to false straight after. No later step writes to the source zone while the flag
            // is on.
            a_RT_Data_Zone.IsLocalModifiable = true;

            // #15355 - Les bâtiments de santé (tels que des résidences étudiantes, des hôpitaux) ne sont jamais traversants
            if (a_RT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
            {
                // Collective residential zones keep the Is_Traversant value that was entered.
                // Every other usage gets it overwritten: NON for the continuous-occupancy,
                // hotel-night, medical-residence and student-residence usages listed here, and OUI
                // for everything else. For example, a Bureaux zone always ends up OUI.
                if (a_RT_Data_Zone.Usage == RT_Usage.Occupation_Continue
                 || a_RT_Data_Zone.Usage == RT_Usage.Hotel_1_etoile_partie_nuit
                 || a_RT_Data_Zone.Usage == RT_Usage.Hotel_2_etoile_partie_nuit
                 || a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_etoile_partie_nuit
                 || a_RT_Data_Zone.Usage == RT_Usage.Hotel_4_etoile_partie_nuit
                 || a_RT_Data_Zone.Usage == RT_Usage.Residence_medicalisee
                 || a_RT_Data_Zone.Usage == RT_Usage.Residence_Etudiante)
                {
                    a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.NON;
                }
                else
                {
                    a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.OUI;
                }
            }

            a_RT_Data_Zone.IsLocalModifiable = false;

            // The output zone is filled in step by step below. Its Index is copied so that
            // converted objects can be matched back to the source zone.
            COMETH.COMETH_Data_Zone a = new COMETH.COMETH_Data_Zone();
            RT2012.Extensions.Enums.E_Mode_de_calcul aModeCalcul = aRT_Data_Simu.Mode_Calcul_RT;
            string aDepartement = aRT_Data_Simu.Departement;
            a.Index = a_RT_Data_Zone.Index;

            // Si les surfaces de la zone ne sont pas renseignées, ces paramètres doiventt être non nuls
            if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif
                 || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
            {
                // Only the two dwelling usages are checked here. A zone with SHON_RT of 0 or
                // NB_logement of 0 is rejected before any area or typology work starts.
                if (a_RT_Data_Zone.SHON_RT <= 0)
                    throw new RT_Data_Exception("La SHON_RT de la zone doit être strictement supérieure à 0 en logement individuel ou collectif.", a_RT_Data_Zone, "SHON_RT");

                if (a_RT_Data_Zone.NB_logement < 1)
                    throw new RT_Data_Exception("Le nombre de logement ne peut pas être strictement inférieur à 1 en logement individuel ou collectif.", a_RT_Data_Zone, "Nb_Logement");
            }

            // The total area is the sum of group SHAB for Residentiel_collectif and
            // Maison_individuelle, and the sum of group SURT for every other usage. For example,
            // dwelling groups with SHAB 60 and 40 give a total of 100.
            double aSHAB_RT = 0;
            foreach (RT_Data_Groupe aRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
            {
                if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif
                 || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    aSHAB_RT += aRT_Data_Groupe.SHAB;
                }
                else
                {
                    aSHAB_RT += aRT_Data_Groupe.SURT;
                }
            }

            // One fraction per group, in collection order, so index i matches the i-th group. With
            // totals 60 and 40 out of 100 the array is {0.6, 0.4}. If the total is 0 the division
            // is skipped and every entry stays 0; with no groups the array is empty.
            float[] aPourcentageSHABtot = new float[a_RT_Data_Zone.Groupe_Collection.Count];
            if (aSHAB_RT > 0)
            {
                int i = 0;
                foreach (RT_Data_Groupe aRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif
                 || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                    {
                        aPourcentageSHABtot[i] = (float)(aRT_Data_Groupe.SHAB / aSHAB_RT);
                    }
                    else
                    {
                        aPourcentageSHABtot[i] = (float)(aRT_Data_Groupe.SURT / aSHAB_RT);
                    }

                    i = i + 1;
                }
            }


            #region Surfaces

            // Only custom ratios are checked. Their sum is rounded to three decimals, and only a
            // sum above 1 is rejected. For example, 0.5 + 0.5004 rounds to 1.000 and passes, while
            // 0.6 + 0.41 = 1.01 throws; a sum below 1 is not rejected here.
            if (a_RT_Data_Zone.is_Rat_l == E_Is_Rat_l.Personnalisees)
            {
                float aPourcentageSHABtotal = 0;
                foreach (float aRat_l in a_RT_Data_Zone.Rat_l)
                {
                    aPourcentageSHABtotal += aRat_l;
                }

                if (Math.Round(aPourcentageSHABtotal, 3) > 1)
                {
                    throw new RT_Data_Exception("La somme des ratios de surface des locaux Rat_l pour la définition des apports internes d'une des zones du " +

                                                "projet n'est pas égale à 1.", a_RT_Data_Zone, "Rat_l");
                }
            }

            #endregion Surfaces



            #region Usage
            // A zone with no usage stops here, before the typology, the heights or any group is
            // built.
            if (a_RT_Data_Zone.Usage == RT_Usage.Aucun)
                throw new RT_Data_Exception("L'usage de la zone n'est pas renseigné.", a_RT_Data_Zone);
            else
            {
                // The hall flag given to the typology builder is always false in this method.
                bool isHallIndividuel = false;

                // The shared Prepro_Scenario instance builds the typology from the custom-ratio
                // flag, Rat_l, household count, usage, total area, per-group fractions and
                // calculation mode. a.Typologie must be set at this point, because it is passed to
                // every group, EA, permeability and ventilation conversion below.
                a.Typologie = Prepro_Scenario.InstancePartagee.Convert_Data_Typologie

                    (a_RT_Data_Zone.is_Rat_l == E_Is_Rat_l.Personnalisees
                    , a_RT_Data_Zone.Rat_l
                    , isHallIndividuel
                    , a_RT_Data_Zone.NB_logement
                    , a_RT_Data_Zone.Usage
                    , aSHAB_RT, aPourcentageSHABtot, "", aModeCalcul, aRT_Data_Simu.Type_Etude_Sensibilite);

                // The height is copied before it is checked. A zero or negative value throws, so
                // the partly built zone is never returned.
                a.Hauteur_Zone = a_RT_Data_Zone.Hauteur_Zone;
                if (a_RT_Data_Zone.Hauteur_Zone <= 0)
                    throw new RT_Data_Exception("La hauteur entre le point le plus bas de la zone et le point le plus haut de la zone doit être strictement positive", a_RT_Data_Zone, "hauteur_zone");

                // The mean height adds half the zone height to Hauteur. For example, Hauteur 3 and
                // Hauteur_Zone 6 give 3 + 0.5 × 6 = 6.
                a.Hauteur_Moyenne = a_RT_Data_Zone.Hauteur + 0.5 * a_RT_Data_Zone.Hauteur_Zone;

                // Un msg erreur est déjà sorti quand Usage == RT_Usage.Aucun
            }
            #endregion Usage

            // A zone without groups is rejected here, after the typology has already been built
            // with an empty fraction array.
            if (a_RT_Data_Zone.Groupe_Collection.Count == 0)
                throw new RT_Data_Exception("Une zone doit contenir au moins un groupe.", a_RT_Data_Zone);


            #region Construction des Groupes

            if (a_RT_Data_Zone.Groupe_Collection != null)
            {
                // aHall_Is_Exist detects a second hall. aPocc and aPderog come from the usage
                // table below, and any usage not listed keeps 0 for both.
                bool aHall_Is_Exist = false;
                double aPocc = 0;
                double aPderog = 0;

                // Fixed Pocc/Pderog pairs by usage. For example, Residentiel_collectif gets
                // 0.7/0.25, the restaurant usages get 0.9/0.1, and gymnasiums and Aerogare get
                // 0.9/0.
                if (a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle
                 || a_RT_Data_Zone.Usage == RT_Usage.Bureaux
                 || a_RT_Data_Zone.Usage == RT_Usage.Hopital_partie_jour)
                {
                    aPocc = 0.5;
                    aPderog = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
                {
                    aPocc = 0.7;
                    aPderog = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Creche_garderie_pouponniere
                      || a_RT_Data_Zone.Usage == RT_Usage.Ecole_Primaire
                      || a_RT_Data_Zone.Usage == RT_Usage.Secondaire_partie_jour
                      || a_RT_Data_Zone.Usage == RT_Usage.Universite)
                {
                    aPocc = 0.7;
                    aPderog = 0.4;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Secondaire_partie_nuit
                      || a_RT_Data_Zone.Usage == RT_Usage.Occupation_Continue
                      || a_RT_Data_Zone.Usage == RT_Usage.Hotel_1_2_etoile_partie_jour
                      || a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_4_etoile_partie_jour
                      || a_RT_Data_Zone.Usage == RT_Usage.Hotel_1_etoile_partie_nuit
                      || a_RT_Data_Zone.Usage == RT_Usage.Hotel_2_etoile_partie_nuit
                      || a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_etoile_partie_nuit
                      || a_RT_Data_Zone.Usage == RT_Usage.Hotel_4_etoile_partie_nuit
                      || a_RT_Data_Zone.Usage == RT_Usage.Residence_medicalisee
                      || a_RT_Data_Zone.Usage == RT_Usage.Hopital_partie_nuit
                      || a_RT_Data_Zone.Usage == RT_Usage.Residence_Etudiante)
                {
                    aPocc = 0.8;
                    aPderog = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Restauration_continue
                      || a_RT_Data_Zone.Usage == RT_Usage.Restauration_1_Repas_Jour_5_7
                      || a_RT_Data_Zone.Usage == RT_Usage.Restauration_2_Repas_Jour_6_7
                      || a_RT_Data_Zone.Usage == RT_Usage.Restauration_2_repas_Jour_7_7
                      || a_RT_Data_Zone.Usage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7
                      || a_RT_Data_Zone.Usage == RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7)
                {
                    aPocc = 0.9;
                    aPderog = 0.1;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Centre_commercial_Magasin_ZI
                      || a_RT_Data_Zone.Usage == RT_Usage.Industrie_3_87j_7j
                      || a_RT_Data_Zone.Usage == RT_Usage.Industrie_8_18)
                {
                    aPocc = 0.7;
                    aPderog = 0.1;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Gymnase_Sportif_Scolaire
                      || a_RT_Data_Zone.Usage == RT_Usage.Aerogare
                      || a_RT_Data_Zone.Usage == RT_Usage.Gymnase_Municipal_Privee)
                {
                    aPocc = 0.9;
                    aPderog = 0;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Tribunal)
                {
                    aPocc = 0.5;
                    aPderog = 0.1;
                }

                // Groups are converted and appended in source order, so the last element of
                // a.Groupe_Collection is always the group just converted. The hall index and the
                // Pocc/Pderog writes below rely on that.
                foreach (RT_Data_Groupe aRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    // Le groupe est-il desservi par une CTA de la zone
                    bool aIs_Connecte_CTA = false;
                    // The flag turns true as soon as one of the group's bouche-conduits has an
                    // Id_Systeme_Mecanique equal to the Index of a CTA in the zone. The break only
                    // leaves the inner loop, but once the flag is true it stays true.
                    foreach (RT2012.Extensions.IRT_Data_Ventilation_Mecanique aVM in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        foreach (RT2012.Entree.Ven.RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aRT_Data_Groupe.Bouche_Conduit_Collection)
                        {
                            if (aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA && aVM.Index == aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique)
                            {
                                aIs_Connecte_CTA = true;
                                break;
                            }
                        }
                    }

                    // The group overload receives the zone typology, the zone total area, the
                    // masks and orientations, the zone's raw ventilation list, aPocc, the usage,
                    // the altitude class and the CTA flag.
                    a.Groupe_Collection.Add(Convert_Data(aRT_Data_Groupe, aRT_Data_Simu
                                                        , a.Typologie, aSHAB_RT
                                                        , aCollect_COMETH_Data_Masque_Collection
                                                        , aCollect_Ori_Alpha, aCollect_Ori_Beta
                                                        , a_RT_Data_Zone.Ventilation_Mecanique_Collection, aPocc, a_RT_Data_Zone.Usage, aAltitude, aIs_Connecte_CTA));

                    // A zone may hold at most one hall; a second one throws. Hall_Index is the
                    // position of the hall in the converted list, which is also its position in
                    // the source list.
                    if (aRT_Data_Groupe.Is_Hall == RT_Oui_Non.OUI)
                    {
                        if (aHall_Is_Exist)
                        {
                            throw new RT_Data_Exception("Il ne peut pas y avoir plus d'un hall dans la zone.", a_RT_Data_Zone);
                        }
                        else
                        {
                            aHall_Is_Exist = true;
                            a.Hall_Index = a.Groupe_Collection.Count - 1;
                        }
                    }

                    // Pocc and Pderog are written onto the group just appended, after its
                    // conversion, so these usage-table values are what the converted group holds.
                    a.Groupe_Collection[a.Groupe_Collection.Count - 1].Pocc = aPocc;
                    a.Groupe_Collection[a.Groupe_Collection.Count - 1].Pderog = aPderog;
                }
                // A zone with one group that is not marked as a hall has that group flagged as a
                // hall in the converted output only; the source group keeps NON.
                if ((a_RT_Data_Zone.Groupe_Collection.Count == 1) && (a_RT_Data_Zone.Groupe_Collection[0].Is_Hall == RT_Oui_Non.NON))
                {
                    a.Groupe_Collection[0].Is_Hall = true;
                }
            }
            #endregion Construction des Groupes

            #region Af_zone, At_zone, Ventilation Naturelle Conventionnelle

            if (a.Groupe_Collection != null)
            {
                // Both totals are reset, then summed over the converted groups. For example,
                // groups with At 100 and 50 give At_zone 150.
                a.Af_zone = 0;
                a.At_zone = 0;

                foreach (COMETH.COMETH_Data_Groupe groupe in a.Groupe_Collection)
                {
                    a.Af_zone += groupe.Af;
                    a.At_zone += groupe.At;
                }
            }
            // TH-C et TH-EC
            if (aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                // EA conversion runs only in Th_C/Th_EC, after the Af/At totals have been set on
                // the zone.
                Convert_Data_EA(a_RT_Data_Zone, a, a.Typologie);
            }

            #endregion Af_zone, At_zone, Ventilation Naturelle Conventionnelle



            // Permeability conversion runs in every calculation mode, before any ventilation is
            // converted.
            Convert_Data_Permea(a_RT_Data_Zone, a, a.Typologie, aRT_Data_Simu.Type_Etude_Sensibilite);

            #region Ventilation Mécanique

            // Récupération des Brenta : tous les Brent de la zone
            COMETH_Data_Bouche_Conduit_Collection aCOMETH_Data_Bouche_Conduit_Collection = new COMETH_Data_Bouche_Conduit_Collection();

            // Every converted bouche-conduit of every group is gathered into one collection, and
            // that collection is passed to each ventilation conversion below.
            foreach (COMETH.COMETH_Data_Groupe groupe in a.Groupe_Collection)
            {
                foreach (COMETH.COMETH_Data_Bouche_Conduit brent in groupe.Bouche_Conduit_Collection)
                {

                    aCOMETH_Data_Bouche_Conduit_Collection.Add(brent);
                }
            }


            // In Th_B, Th_EB and Tic_ref the ventilation systems entered for the zone are not
            // used. A single ventilation is converted from a new default
            // RT_Data_Ventilation_Mecanique, with a null bouche list and all converted
            // bouche-conduits. Th_C/Th_EC convert each entered system, and any other mode throws
            // NotSupportedException.
            if (aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_B || aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EB || aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Tic_ref)
            {

                COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique aCOMETH_Data_Ventilation_Mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique();

                aCOMETH_Data_Ventilation_Mecanique = Convert_Data
                (new RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique(), a.Typologie, aModeCalcul, aRT_Data_Simu.Type_Etude_Sensibilite, null, aCOMETH_Data_Bouche_Conduit_Collection);

                a.Ventilation_Mecanique_Collection.Add(aCOMETH_Data_Ventilation_Mecanique);

            }
            else if (aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                // Each entered system is handled by its type. The double-bouche types in this
                // first test need both soufflage and reprise, VSF and VSH have their own branches,
                // and any other type adds nothing.
                foreach (RT2012.Extensions.IRT_Data_Ventilation_Mecanique aVM in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                {
                    if (aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC
                    || aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF
                    || aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA
                    || aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMD
                    || aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMHG
                    || aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMHP)
                    {
                        // Grp Bouche + Conduit de la zone
                        RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection aBrent_Collection = new RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection();
                        // Bouche-conduits are linked to the system by Id_Systeme_Mecanique. A
                        // REPRISE bouche sets ReprisFlag and any other type sets SouflFlag.
                        bool ReprisFlag = false;
                        bool SouflFlag = false;
                        foreach (RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT2012.Entree.Ven.RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aRT_Data_Groupe.Bouche_Conduit_Collection)
                            {
                                if (aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == aVM.Index)
                                {
                                    aBrent_Collection.Add(aRT_Data_Bouche_Conduit);
                                    if (aRT_Data_Bouche_Conduit.Type_Bouche_Conduit == RT_Type_Bouche_Cond.REPRISE)
                                    {
                                        ReprisFlag = true;
                                    }
                                    else
                                    {
                                        SouflFlag = true;
                                    }
                                }
                            }
                        }

                        // With both kinds connected, a plain RT system is converted with its own
                        // bouche list. An extension must be registered with ExtensionsManager,
                        // otherwise NotAKnownExtension is thrown. A registered extension is added
                        // as is, and if it also implements both Partie_I and Double_Flux, a
                        // converted object is appended as well, so it takes two entries. A system
                        // that is neither kind adds nothing.
                        if (SouflFlag && ReprisFlag)
                        {
                            if (aVM is RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique)
                            {
                                COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique aCOMETH_Data_Ventilation_Mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique();
                                aCOMETH_Data_Ventilation_Mecanique = Convert_Data(aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, a.Typologie, aModeCalcul, aRT_Data_Simu.Type_Etude_Sensibilite, aBrent_Collection, aCOMETH_Data_Bouche_Conduit_Collection);
                                a.Ventilation_Mecanique_Collection.Add(aCOMETH_Data_Ventilation_Mecanique);
                            }
                            else if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                            {
                                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataVentilationMecanique().ContainsKey(aVM.GetType()))
                                {
                                    a.Ventilation_Mecanique_Collection.Add(aVM as RT2012.Extensions.NORBEMEX_Data_Ventilation_Mecanique);

                                    if (aVM is RT2012.Extensions.IRT_Data_Ventil_Meca_Partie_I && aVM is RT2012.Extensions.IRT_Data_Double_Flux)
                                    {
                                        COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique aCOMETH_Data_Ventilation_Mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique();
                                        aCOMETH_Data_Ventilation_Mecanique = Convert_Data(aVM as RT2012.Extensions.IRT_Data_Double_Flux, a.Typologie, aModeCalcul, aRT_Data_Simu.Type_Etude_Sensibilite, aBrent_Collection, aCOMETH_Data_Bouche_Conduit_Collection);
                                        a.Ventilation_Mecanique_Collection.Add(aCOMETH_Data_Ventilation_Mecanique);
                                    }
                                }
                                else
                                {
                                    throw new RT2012.Extensions.NotAKnownExtension(aVM.GetType());
                                }
                            }

                        }
                        else
                        {
                            // Errors are checked in a fixed order. When nothing is connected, the
                            // combined message is thrown first; otherwise the missing-reprise
                            // message comes before the missing-soufflage message. Extension
                            // messages include aVM.Name.
                            if (!SouflFlag && !ReprisFlag)
                            {
                                if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : "
                                    + aVM.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise");
                                }
                                throw new RT_Data_Exception("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise", aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                            }
                            if (!ReprisFlag)
                            {
                                if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : "
                                    + aVM.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise");
                                }
                                throw new RT_Data_Exception("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise", aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                            }
                            if (!SouflFlag)
                            {
                                if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : "
                                    + aVM.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage");
                                }
                                throw new RT_Data_Exception("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage", aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                            }
                        }
                    }

                    else if (aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VSF)
                    {
                        // Grp Bouche + Conduit de la zone
                        RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection aBrent_Collection = new RT2012.Entree.Ven.RT_Data_Bouche_Conduit_Collection();
                        foreach (RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                        {
                            foreach (RT2012.Entree.Ven.RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aRT_Data_Groupe.Bouche_Conduit_Collection)
                            {
                                if (aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == aVM.Index)
                                {
                                    aBrent_Collection.Add(aRT_Data_Bouche_Conduit);
                                }
                            }
                        }

                        // -1 means that no bouche has been seen yet. The first bouche's type is
                        // stored as an int, and any later bouche of a different type throws. So a
                        // VSF linked to one SOUFFLAGE and one REPRISE bouche fails, while two
                        // REPRISE bouches pass.
                        int vBrentType = -1;
                        foreach (RT2012.Entree.Ven.RT_Data_Bouche_Conduit iBrentpter in aBrent_Collection)
                        {
                            if (vBrentType == -1)
                            {
                                vBrentType = (int)iBrentpter.Type_Bouche_Conduit;
                            }
                            else
                            {
                                if (vBrentType != (int)iBrentpter.Type_Bouche_Conduit)
                                {
                                    throw new RT_Data_Exception("Une ventilation simple flux ne peut pas être connectée à la fois à une bouche de soufflage et de repris", iBrentpter);
                                }
                            }
                        }
                        // ICI ON NE DOIT AVOIR QUE SOUFFLAGE OU REPRISE

                        if (aBrent_Collection.Count != 0)
                        {
                            if (aVM is RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique)
                            {
                                COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique aCOMETH_Data_Ventilation_Mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique();
                                aCOMETH_Data_Ventilation_Mecanique = Convert_Data(aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, a.Typologie, aModeCalcul, aRT_Data_Simu.Type_Etude_Sensibilite, aBrent_Collection, aCOMETH_Data_Bouche_Conduit_Collection);
                                a.Ventilation_Mecanique_Collection.Add(aCOMETH_Data_Ventilation_Mecanique);
                            }
                            else if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                            {
                                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataVentilationMecanique().ContainsKey(aVM.GetType()))
                                {
                                    a.Ventilation_Mecanique_Collection.Add(aVM as RT2012.Extensions.NORBEMEX_Data_Ventilation_Mecanique);

                                    // For a registered VSF extension, an extra converted entry
                                    // needs only IRT_Data_Double_Flux, unlike the double-bouche
                                    // branch, which also requires Partie_I.
                                    if (aVM is RT2012.Extensions.IRT_Data_Double_Flux)
                                    {
                                        COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique aCOMETH_Data_Ventilation_Mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique();
                                        aCOMETH_Data_Ventilation_Mecanique = Convert_Data(aVM as RT2012.Extensions.IRT_Data_Double_Flux, a.Typologie, aModeCalcul, aRT_Data_Simu.Type_Etude_Sensibilite, aBrent_Collection, aCOMETH_Data_Bouche_Conduit_Collection);
                                        a.Ventilation_Mecanique_Collection.Add(aCOMETH_Data_Ventilation_Mecanique);
                                    }
                                }
                                else
                                {
                                    throw new RT2012.Extensions.NotAKnownExtension(aVM.GetType());
                                }
                            }
                        }
                        else
                        {
                            // A VSF system with no linked bouche-conduit is rejected; extensions
                            // get their Name in the message.
                            if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                            {
                                throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : "
                                + aVM.Name + "\n Une ventilation simple flux n'a pas été raccordée à une bouche + conduit");
                            }
                            RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique vm = aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique;
                            throw new RT_Data_Exception("Une ventilation simple flux n'a pas été raccordée à une bouche + conduit", vm);
                        }
                    }
                    else if (aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VSH)
                    {
                        // VSH produces a hybrid natural ventilation entry built from the system,
                        // the zone, the typology and Hauteur_Zone. This happens only for plain RT
                        // systems; a VSH extension adds nothing here.
                        if (aVM is RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique)
                        {
                            COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride.COMETH_Data_Ventilation_Naturelle_Hybride aCOMETH_Data_Ventilation_Naturelle_Hybride = Convert_Data(aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique, a_RT_Data_Zone, a.Typologie, a_RT_Data_Zone.Hauteur_Zone);
                            a.Ventilation_Naturelle_Hybride_Collection.Add(aCOMETH_Data_Ventilation_Naturelle_Hybride);
                        }
                    }
                }

            }
            else
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }

            #endregion

            // The four totals accumulate the flows of every bouche-conduit whose converted
            // ventilation implements the DAV interface, with reprise and soufflage flows added
            // into the same sums. bvarFlag becomes 1 only when at least one such DAV system is not
            // an extension, so zones where every DAV system is an extension skip the balance
            // check.
            double aDebit_Ext_ZN_dep_occ = 0;
            double aDebit_Ext_ZN_dep_inocc = 0;
            double aDebit_Ext_CH_dep_occ = 0;
            double aDebit_Ext_CH_dep_inocc = 0;
            int bvarFlag = 0;
            foreach (COMETH.COMETH_Data_Groupe groupe in a.Groupe_Collection)
            {
                foreach (COMETH.COMETH_Data_Bouche_Conduit brent in groupe.Bouche_Conduit_Collection)
                {
                    // The converted ventilation is looked up through the bouche's
                    // Index_Systeme_Mecanique. Every bouche of a DAV system is marked
                    // Is_DAV_Connected, whether or not that system is an extension.
                    RT2012.Extensions.NORBEMEX_Data_Ventilation_Mecanique aVM = a.Ventilation_Mecanique_Collection.GetElementAtIndex(brent.Index_Systeme_Mecanique);

                    if (aVM is RT2012.Extensions.Ventilation_Mecanique.IData_Ventilation_Mecanique_DAV)
                    {
                        if (!(aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension))
                        {
                            bvarFlag = 1;
                        }

                        if (brent is COMETH.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            aDebit_Ext_ZN_dep_occ += (brent as COMETH.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_occ;
                            aDebit_Ext_ZN_dep_inocc += (brent as COMETH.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_inocc;
                            aDebit_Ext_CH_dep_occ += (brent as COMETH.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep_occ;
                            aDebit_Ext_CH_dep_inocc += (brent as COMETH.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep_inocc;
                        }
                        else if (brent is COMETH.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            aDebit_Ext_ZN_dep_occ += (brent as COMETH.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_occ;
                            aDebit_Ext_ZN_dep_inocc += (brent as COMETH.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_inocc;
                            aDebit_Ext_CH_dep_occ += (brent as COMETH.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep_occ;
                            aDebit_Ext_CH_dep_inocc += (brent as COMETH.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep_inocc;

                        }
                        brent.Is_DAV_Connected = true;
                    }
                }
            }

            if (bvarFlag == 1)
            {
                // The comparison is exact, so any nonzero total, however small, throws.
                if (aDebit_Ext_ZN_dep_occ != 0 || aDebit_Ext_ZN_dep_inocc != 0 || aDebit_Ext_CH_dep_occ != 0 || aDebit_Ext_CH_dep_inocc != 0)
                {
                    throw new RT_Data_Exception("La différence des débits volumiques soufflés et repris reliés à une CTA DAV n'est pas nulle");
                }

            }
            // Only the local reference is dropped. The bouche-conduit objects stay reachable
            // through their converted groups.
            aCOMETH_Data_Bouche_Conduit_Collection = null;
            if (aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_C || aModeCalcul == RT2012.Extensions.Enums.E_Mode_de_calcul.Th_EC)
            {
                // Climatic wells are handled only in Th_C/Th_EC and are appended in input order.
                // Each well must be referenced through Id_Puits_Climatique by at least one
                // ventilation system of the zone, otherwise it throws.
                foreach (RT2012.Entree.Ven.RT_Data_Puits_Climatique aRT_Data_Puits_Climatique in a_RT_Data_Zone.Puits_Climatique_Collection)
                {
                    // Verif que le Puits est connecté à un VM
                    bool FlagPuitVMConnected = false;
                    // Every system linked to the well is checked, not just the first one. A linked
                    // VSF throws if any of its bouche-conduits is REPRISE, and a linked CTA always
                    // throws.
                    foreach (RT2012.Extensions.IRT_Data_Ventilation_Mecanique aVM in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        if (aVM.Id_Puits_Climatique == aRT_Data_Puits_Climatique.Index)
                        {
                            FlagPuitVMConnected = true;

                            if (aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VSF)
                            {
                                foreach (RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                                {

                                    foreach (RT2012.Entree.Ven.RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in aRT_Data_Groupe.Bouche_Conduit_Collection)
                                    {
                                        if (aRT_Data_Bouche_Conduit.Id_Systeme_Mecanique == aVM.Index)
                                        {
                                            if (aRT_Data_Bouche_Conduit.Type_Bouche_Conduit == RT_Type_Bouche_Cond.REPRISE)
                                            {
                                                if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                                                {
                                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : "
                                                    + aVM.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique");
                                                }
                                                else
                                                {
                                                    throw new RT_Data_Exception("Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique", aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            if (aVM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA)
                            {
                                if (aVM is RT2012.Extensions.IData_Ventilation_Mecanique_Extension)
                                {
                                    throw new RT_Data_Exception("Erreur dans l'extension dynamique nommée : "
                                                    + aVM.Name + "\n Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit climatique");
                                }
                                else
                                {
                                    throw new RT_Data_Exception("Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit climatique", aVM as RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique);
                                }

                            }

                        }

                    }
                    if (!FlagPuitVMConnected)
                    {
                        throw new RT_Data_Exception("Un puits climatique n'a pas été connecté à une ventilation mécanique", aRT_Data_Puits_Climatique);
                    }


                    // A well is converted only after all linked systems have passed the checks
                    // above.
                    a.Puits_Climatique_Collection.Add(Convert_Data(aRT_Data_Puits_Climatique));



                }
            }
            // The returned zone holds converted groups, ventilation, hybrid ventilation and wells.
            // The source zone keeps the Is_Traversant value set at the start.
            return a;
        }
    }
}
