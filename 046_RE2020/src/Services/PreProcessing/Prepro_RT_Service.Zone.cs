/*
 * Converts one input zone (RT_Data_Zone) into a COMETH_Data_Zone for the calculation engine,
 * checking the input along the way and throwing InputDataException at the first rule the input
 * breaks. It first applies usage rules: it refuses some CTA system types in housing and sets
 * Is_Traversant. It then sums the group areas into Azone with each group's share, and builds the
 * zone typology through a Prepro_Scenario_RT registered in a pool. Groups are converted one by one
 * and receive per-usage occupancy and derogation rates, after which EA and permeability data are
 * converted. Mechanical ventilation is converted according to the calculation mode, using one flat
 * list of all converted outlets, and outlets served by a NORBEMEX_Centrale_Double_Flux_DAV are
 * flagged. In the Th_C, Th_EC and Th_DC modes, climatic and hydraulic wells are checked against
 * the ventilation systems that reference them and then converted.
 */
using RE2020.Core;
using RE2020.ObjectManager;

using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// RT_Service implementation of Prepro
    /// </summary>
    internal partial class Prepro_RT_Service : RE2020.Core.Engine.COMETH_Objet
    {
        /// <summary>
        /// Builds and returns the COMETH zone for a_RT_Data_Zone. aRT_Data_Simu supplies the
        /// calculation mode, the sensitivity study type and the department. The mask collection,
        /// the alpha and beta orientation lists, the altitude class and aRT_Data_Projet_Sortie are
        /// not read here; they are only forwarded to Convert_Data_Groupe. The method also writes
        /// Is_Traversant and Typologie back onto the input zone, so callers see a modified input
        /// after a successful or failed call.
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
            // On s'assure que les systèmes mécaniques qui appartiennent à l'ensemble des zones
            // en logement ne sont pas des Centrales de traitement d'air DAV en simple ou double flux
            if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
            {
                // Every mechanical system of a Residentiel_collectif or Maison_individuelle zone
                // is checked before anything is built, and one matching system aborts the whole
                // conversion.
                foreach (IRT_Data_Ventilation_Mecanique zone_VM in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                {
                    bool v0 = false;
                    v0 = zone_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC;

                    bool v1 = false;
                    // v0 matches CTA_DAC and v1 matches CTA_DAV or CTA_DAC_TV, so all three CTA
                    // types are refused for these two housing usages.
                    v1 = zone_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV || zone_VM.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV;

                    if (v0 || v1)
                    {
                        // The message carries the system's Name and Index so that the user can
                        // locate the offending entry.
                        throw new InputDataException("Ventilation_Mecanique (nom:" + zone_VM.Name + ", index:" + zone_VM.Index + "): les Centrales de Traitement d'Air DAV ne peuvent pas être utilisées en usages d'habitation - maison individuelle ou logement collectif.");
                    }
                }
            }
            // Case basée sur la Norme : Cat + Usage => Is_Traversant
            if (a_RT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
            {
                // Residentiel_collectif zones keep the Is_Traversant value given in the input.
                // Every other usage has it overwritten here: the night parts of hotels and
                // Residence_Medicalisee become Non, and all other usages, Maison_individuelle and
                // Undefined included, become Oui.
                if (a_RT_Data_Zone.Usage == RT_Usage.Hotel_0_1_2_etoile_partie_nuit ||
                     a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_4_5_etoile_partie_nuit ||
                     a_RT_Data_Zone.Usage == RT_Usage.Residence_Medicalisee)
                {
                    a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Non;
                }
                else
                {
                    a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Oui;
                }
            }

            COMETH_Data_Zone result = new COMETH_Data_Zone();
            // This mode drives three later switches: EA conversion, ventilation conversion and
            // well conversion.
            E_Mode_de_calcul v_Mode_de_calcul = aRT_Data_Simu.Mode_Calcul_RT;
            E_Zone_Climatique v_d_2_zone_climatique = Outil_Climat.GetZoneClimatique((int)aRT_Data_Simu.Departement);
            result.Index = a_RT_Data_Zone.Index;

            // Azone sums SHAB for the two housing usages and SU for every other usage. For
            // example, two housing groups with SHAB 60 and 40 give Azone = 100. An empty group
            // collection leaves Azone at 0; that case is rejected further down.
            double Azone = 0;
            foreach (RT_Data_Groupe v_COMETH_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
            {
                if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                {
                    Azone = Azone + v_COMETH_Data_Groupe.SHAB;
                }
                else
                {
                    Azone = Azone + v_COMETH_Data_Groupe.SU;
                }
            }
            result.Azone = Azone;

            // Holds one share slot per group, in collection order. When Azone is not positive (for
            // example, all areas zero), the loop below is skipped and every slot stays 0.
            float[] v_table_pourcentage = new float[a_RT_Data_Zone.Groupe_Collection.Count];

            if (Azone > 0)
            {

                int ll = 0;
                foreach (RT_Data_Groupe v_COMETH_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                    {
                        // Each share is the group area divided by Azone, stored as a float. With
                        // the areas 60 and 40 above, the table becomes {0.6, 0.4}, and the shares
                        // always add up to 1 when Azone is positive.
                        v_table_pourcentage[ll] = (float)(v_COMETH_Data_Groupe.SHAB / Azone);
                    }
                    else
                    {
                        v_table_pourcentage[ll] = (float)(v_COMETH_Data_Groupe.SU / Azone);
                    }
                    ll = ll + 1;
                }
            }

            // Undefined usage is rejected only after Azone and the shares are computed. Until this
            // point such a zone ran through the non-housing branches and summed SU.
            if (a_RT_Data_Zone.Usage == RT_Usage.Undefined)
            {
                throw new InputDataException("L'usage de la zone n'est pas renseigné.", a_RT_Data_Zone);
            }

            // These locals are passed by value to Convert_Data_Typologie, so the call cannot
            // change them here. The typology always starts from type 0 and an empty description.
            int v_CaracThermiqueType = 0;
            string v_CaracThermiqueType_Description = "";

            // A fresh scenario object is created for each zone and registered in
            // COMETH_Pool_Prepro_Scenario before use. The typology it returns is stored on the
            // input zone and read back later for group, EA, permeability and ventilation
            // conversion.
            Prepro_Scenario_RT a_Prepro_Scenario_RT = new Prepro_Scenario_RT();
            COMETH_Pool_Prepro_Scenario.Add_Prepro_Scenario(a_Prepro_Scenario_RT);
            a_RT_Data_Zone.Typologie = a_Prepro_Scenario_RT.Convert_Data_Typologie(v_CaracThermiqueType, a_RT_Data_Zone.NB_logement, a_RT_Data_Zone.Usage, Azone, v_table_pourcentage, v_CaracThermiqueType_Description, v_Mode_de_calcul, aRT_Data_Simu.Type_Etude_Sensibilite);


            if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
            {
                // Vérifier que lorsque l'usage est en résidentiel, le nombre de logements ne peut pas être inférieur à 1
                if (a_RT_Data_Zone.NB_logement < 1)
                {
                    throw new InputDataException("Le nombre de logement ne peut pas être strictement inférieur à 1 en logement individuel ou collectif.", a_RT_Data_Zone, "Nb_Logement");
                }
            }

            // Convert typolgie
            result.Typologie = a_RT_Data_Zone.Typologie.TypologieCometh;
            result.Typologie.Type_Calcul_Rouv_Manuel = a_RT_Data_Zone.Typologie.GetType_Calcul_Rouv_Manuel();
            // The manual Rouv calculation type is written onto the COMETH typology before
            // Init_Calcul_Rouv_Manuel runs, so the initialisation sees the type chosen by the
            // input typology.
            result.Typologie.Init_Calcul_Rouv_Manuel();

            result.Hauteur_Zone = a_RT_Data_Zone.Hauteur_Zone;
            // Hauteur_Zone is copied into result before the check. A zero or negative value
            // throws, so that result is never returned.
            if (a_RT_Data_Zone.Hauteur_Zone <= 0)
            {
                throw new InputDataException("La hauteur entre le point le plus bas de la zone et le point le plus haut de la zone doit être strictement positive", a_RT_Data_Zone, "hauteur_zone");
            }
            // The mean height is the base Hauteur plus half the zone height. For example, Hauteur
            // 3 and Hauteur_Zone 6 give 3 + 0.5 × 6 = 6.
            result.Hauteur_Moyenne = a_RT_Data_Zone.Hauteur + (0.5 * a_RT_Data_Zone.Hauteur_Zone);

            // A zone must hold at least one group. This is also what keeps the single-group test
            // and the index accesses below valid.
            if (a_RT_Data_Zone.Groupe_Collection.Count == 0)
            {
                throw new InputDataException("Une zone doit contenir au moins un groupe.", a_RT_Data_Zone);
            }

            if (a_RT_Data_Zone.Groupe_Collection != null)
            {
                // hasHall records whether a hall group has already been seen. occ and v_Pderog
                // hold the zone-wide rates that every converted group receives.
                bool hasHall = false;
                double occ = 0;
                double v_Pderog = 0;

                // Rates by usage (occ / Pderog): Maison_individuelle, Bureaux and
                // Hopital_partie_jour get 0.50 / 0.25; Residentiel_collectif gets 0.70 / 0.25;
                // crèche, schools, secondary day part, Mediatheque and Universite get 0.70 / 0.40;
                // hotels, Residence_Medicalisee and the hospital night part get 0.80 / 0.25;
                // catering usages get 0.90 / 0.10; shops and industry get 0.7 / 0.1; changing
                // rooms, Aerogare and gyms get 0.9 / 0. Any usage not listed keeps 0 and 0.
                if (a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle ||
                     a_RT_Data_Zone.Usage == RT_Usage.Bureaux ||
                     a_RT_Data_Zone.Usage == RT_Usage.Hopital_partie_jour)
                {
                    occ = 0.50;
                    v_Pderog = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
                {
                    occ = 0.70;
                    v_Pderog = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Creche_garderie_pouponniere ||
                          a_RT_Data_Zone.Usage == RT_Usage.Ecole_Primaire ||
                          a_RT_Data_Zone.Usage == RT_Usage.Secondaire_partie_jour ||
                          a_RT_Data_Zone.Usage == RT_Usage.Mediatheque ||
                          a_RT_Data_Zone.Usage == RT_Usage.Universite)
                {
                    occ = 0.70;
                    v_Pderog = 0.40;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Hotel_0_1_2_etoile_partie_jour ||
                          a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_4_5_etoile_partie_jour ||
                          a_RT_Data_Zone.Usage == RT_Usage.Hotel_0_1_2_etoile_partie_nuit ||
                          a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_4_5_etoile_partie_nuit ||
                          a_RT_Data_Zone.Usage == RT_Usage.Residence_Medicalisee ||
                          a_RT_Data_Zone.Usage == RT_Usage.Hopital_partie_nuit)
                {
                    occ = 0.80;
                    v_Pderog = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Restauration_continue ||
                          a_RT_Data_Zone.Usage == RT_Usage.Restauration_1_Repas_Jour_5_7 ||
                          a_RT_Data_Zone.Usage == RT_Usage.Restauration_2_Repas_Jour_6_7 ||
                          a_RT_Data_Zone.Usage == RT_Usage.Restauration_2_repas_Jour_7_7 ||
                          a_RT_Data_Zone.Usage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7 ||
                          a_RT_Data_Zone.Usage == RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7)
                {
                    occ = 0.90;
                    v_Pderog = 0.10;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Centre_commercial_Magasin_ZI ||
                          a_RT_Data_Zone.Usage == RT_Usage.Industrie_3_87j_7j ||
                          a_RT_Data_Zone.Usage == RT_Usage.Industrie_8_18)
                {
                    occ = 0.7;
                    v_Pderog = 0.1;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Vestiaires ||
                          a_RT_Data_Zone.Usage == RT_Usage.Aerogare ||
                          a_RT_Data_Zone.Usage == RT_Usage.Gymnase_municipal_scolaire ||
                          a_RT_Data_Zone.Usage == RT_Usage.Gymnase_salle_de_sport_prive)
                {
                    occ = 0.9;
                    v_Pderog = 0;
                }

                // Groups are converted in input order and each iteration adds exactly one
                // converted group. Index i of result.Groupe_Collection therefore matches input
                // group i, which Hall_Index and the single-group rule rely on.
                foreach (RT_Data_Groupe v_COMETH_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    bool v_CTA_present = false;
                    // On regarde si on dispose d'une CTA soufflante OU insufflante pour le clipper de la permeabilité
                    foreach (IRT_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        foreach (RT_Data_Bouche_Conduit v_COMETH_Data_Bouche_Conduit in v_COMETH_Data_Groupe.Bouche_Conduit_Collection)
                        {
                            if (v_COMETH_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV || v_COMETH_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV)
                            {
                                if (v_COMETH_Data_Ventilation_Mecanique.Index == v_COMETH_Data_Bouche_Conduit.Id_Systeme_Mecanique)
                                {
                                    v_CTA_present = true;
                                    break;
                                }
                            }
                        }
                    }
                    // occ goes to Convert_Data_Groupe as an argument, and the same value is then
                    // written onto the converted group as Pocc.
                    result.Groupe_Collection.Add(Convert_Data_Groupe(
                        aRT_Data_Projet_Sortie,
                        a_RT_Data_Zone,
                        v_COMETH_Data_Groupe,
                        aRT_Data_Simu,
                        a_RT_Data_Zone.Typologie,
                        Azone,
                        aCollect_COMETH_Data_Masque_Collection,
                        aCollect_Ori_Alpha,
                        aCollect_Ori_Beta,
                        a_RT_Data_Zone.Ventilation_Mecanique_Collection,
                        occ,
                        a_RT_Data_Zone.Usage,
                        aAltitude,
                        v_CTA_present));

                    // At most one group per zone may be flagged Is_Hall. A second flagged group
                    // throws, whatever its position.
                    if (v_COMETH_Data_Groupe.Is_Hall == RT_Oui_Non.Oui)
                    {
                        if (hasHall) //Si un hall est présent et que hasHall est a true, c'est qu'il y a déja un hall dans notre zone
                        {
                            throw new InputDataException("Il ne peut pas y avoir plus d'un hall dans la zone.", a_RT_Data_Zone);
                        }
                        else
                        {
                            hasHall = true; //Si un hall est trouvé, on mémorise son index
                            // Count - 1 is the index of the group just added. For example, a hall
                            // found as the third group gives Hall_Index 2.
                            result.Hall_Index = result.Groupe_Collection.Count - 1;
                        }

                    }

                    // Every converted group receives the zone-wide occ and v_Pderog chosen above.
                    // They are written after Convert_Data_Groupe returns, so these are the values
                    // the group ends up with.
                    result.Groupe_Collection[result.Groupe_Collection.Count - 1].Pocc = occ;
                    result.Groupe_Collection[result.Groupe_Collection.Count - 1].Pderog = v_Pderog;
                }
                // When the zone holds exactly one group and that group is flagged Non, the
                // converted group is marked as a hall anyway. This branch sets Is_Hall only;
                // Hall_Index is not touched.
                if (a_RT_Data_Zone.Groupe_Collection.Count == 1)
                {
                    if (a_RT_Data_Zone.Groupe_Collection[0].Is_Hall == RT_Oui_Non.Non)
                    {
                        result.Groupe_Collection[0].Is_Hall = true;
                    }
                }

                // Usage is copied onto the result only inside this block.
                result.Usage = a_RT_Data_Zone.Usage;
            }

            if (result.Groupe_Collection != null)
            {
                // Af_zone and At_zone are the sums of the converted groups' Af and At, so they
                // depend on Convert_Data_Groupe having filled those values.
                result.Af_zone = 0;
                result.At_zone = 0;
                foreach (COMETH_Data_Groupe v_COMETH_Data_Groupe in result.Groupe_Collection)
                {
                    result.Af_zone += v_COMETH_Data_Groupe.Af;
                    result.At_zone += v_COMETH_Data_Groupe.At;
                }
            }

            // EA data is converted only for Th_C, Th_EC and Th_DC. Every other mode skips this
            // step without error.
            switch (v_Mode_de_calcul)
            {
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:
                    Convert_Data_EA(a_RT_Data_Zone, result, a_RT_Data_Zone.Typologie);
                    break;
            }

            // Permeability is converted for every mode. It runs after the groups are in result, so
            // it can use them.
            Convert_Data_Permea(a_RT_Data_Zone, result, a_RT_Data_Zone.Typologie, aRT_Data_Simu.Type_Etude_Sensibilite);

            // Flat list of every converted outlet across all groups, in group order. The same list
            // is passed to every Convert_Data_Ventilation_Mecanique call below, so every system
            // sees the same outlet objects.
            RE2020.Core.COMETH_Data_Bouche_Conduit_Collection aCOMETH_Data_Bouche_Conduit_Collection = new RE2020.Core.COMETH_Data_Bouche_Conduit_Collection();
            foreach (RE2020.Core.COMETH_Data_Groupe aCOMETH_Data_Groupe in result.Groupe_Collection)
            {
                foreach (RE2020.Core.COMETH_Data_Bouche_Conduit aCOMETH_Data_Bouche_Conduit in aCOMETH_Data_Groupe.Bouche_Conduit_Collection)
                {
                    aCOMETH_Data_Bouche_Conduit_Collection.Add(aCOMETH_Data_Bouche_Conduit);
                }
            }

            switch (v_Mode_de_calcul)
            {
                // In Th_B, Th_EB, Th_ERef and Th_DB the input systems are not read. Exactly one
                // system is built from a new, empty RT_Data_Ventilation_Mecanique, with a null
                // list of its own outlets and the full outlet list.
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Th_ERef:
                case E_Mode_de_calcul.Th_DB:
                    {
                        RE2020.Core.COMETH_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique = new RE2020.Core.COMETH_Data_Ventilation_Mecanique();
                        v_COMETH_Data_Ventilation_Mecanique = Convert_Data_Ventilation_Mecanique(
                                        a_RT_Data_Zone,
                                        new RT_Data_Ventilation_Mecanique(),
                                        a_RT_Data_Zone.Typologie,
                                        v_Mode_de_calcul,
                                        aRT_Data_Simu.Type_Etude_Sensibilite,
                                        null,
                                        aCOMETH_Data_Bouche_Conduit_Collection);
                        result.Ventilation_Mecanique_Collection.Add(v_COMETH_Data_Ventilation_Mecanique);
                    }
                    break;
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:

                    // In Th_C, Th_EC and Th_DC each input system is handled according to its kind.
                    // A system that matches none of the three branches below adds nothing to the
                    // result.
                    foreach (IRT_Data_Ventilation_Mecanique v_RT_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        // Double-flux branch: VMC_Double_Flux, CTA_DAC, CTA_DAV and CTA_DAC_TV,
                        // plus any extension system whatever its type value.
                        if (v_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux ||
                             v_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC ||
                             v_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV ||
                             v_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV
                             || v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension)
                        {
                            //On a à faire ici à des ventilations mécaniques double flux
                            //On doit s'assurer que chacune d'entre elles aient une bouche de soufflage et une bouche de reprise connectée pour les ventilations

                            RT_Data_Bouche_Conduit_Collection result_v_RT_Data_Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection();
                            bool aBoucheConduitEssouffle = false; //Si ces variables sont true alors l'utilisateur a rattaché à la ventilation les bouches de soufflage et reprise
                            bool aBoucheConduitReprise = false;
                            // Collects, across all groups, the outlets whose Id_Systeme_Mecanique
                            // equals this system's Index. A Repris outlet sets
                            // aBoucheConduitEssouffle and any other outlet type sets
                            // aBoucheConduitReprise, so both flags are true only when at least one
                            // Repris outlet and at least one non-Repris outlet are linked.
                            foreach (RT_Data_Groupe v_RT_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                            {
                                foreach (RT_Data_Bouche_Conduit v_COMETH_Data_Bouche_Conduit in v_RT_Data_Groupe.Bouche_Conduit_Collection)
                                {
                                    if (v_COMETH_Data_Bouche_Conduit.Id_Systeme_Mecanique == v_RT_Data_Ventilation_Mecanique.Index)
                                    {
                                        result_v_RT_Data_Bouche_Conduit_Collection.Add(v_COMETH_Data_Bouche_Conduit);
                                        if (v_COMETH_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                                            aBoucheConduitEssouffle = true;
                                        else
                                            aBoucheConduitReprise = true;
                                    }
                                }
                            }

                            if (aBoucheConduitEssouffle && aBoucheConduitReprise)
                            {
                                // A plain RT_Data_Ventilation_Mecanique is converted with its own
                                // outlets. A system that is neither this class nor an extension
                                // adds nothing.
                                if (v_RT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique_DF)
                                {
                                    RE2020.Core.COMETH_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique = new RE2020.Core.COMETH_Data_Ventilation_Mecanique();
                                    v_COMETH_Data_Ventilation_Mecanique = Convert_Data_Ventilation_Mecanique(
                                        a_RT_Data_Zone,
                                        v_COMETH_Data_Ventilation_Mecanique_DF,
                                        a_RT_Data_Zone.Typologie,
                                        v_Mode_de_calcul,
                                        aRT_Data_Simu.Type_Etude_Sensibilite,
                                        result_v_RT_Data_Bouche_Conduit_Collection,
                                        aCOMETH_Data_Bouche_Conduit_Collection);
                                    result.Ventilation_Mecanique_Collection.Add(v_COMETH_Data_Ventilation_Mecanique);
                                }
                                else if (v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                {
                                    // An extension is accepted only when its runtime type is a key
                                    // of the ExtensionsManager registry; otherwise NotAKnownObject
                                    // is thrown.
                                    if (Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataVentilationMecanique().ContainsKey(v_VM_Ext.GetType()))
                                    {
                                        // A registered extension is added as it is. When it also
                                        // implements both IRT_Data_Ventil_Meca_Partie_I and
                                        // IRT_Data_Double_Flux, a converted COMETH system is added
                                        // as well, so one input system can produce two entries.
                                        result.Ventilation_Mecanique_Collection.Add(v_VM_Ext);

                                        if(v_VM_Ext is IRT_Data_Ventil_Meca_Partie_I v_VM_Ext_PartI && v_VM_Ext is IRT_Data_Double_Flux)
                                        {
                                            RE2020.Core.COMETH_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique_VM_Ext_PartI = new RE2020.Core.COMETH_Data_Ventilation_Mecanique();
                                            v_COMETH_Data_Ventilation_Mecanique_VM_Ext_PartI = Convert_Data_Ventilation_Mecanique(
                                                a_RT_Data_Zone,
                                                v_VM_Ext as IRT_Data_Double_Flux,
                                                a_RT_Data_Zone.Typologie,
                                                v_Mode_de_calcul,
                                                aRT_Data_Simu.Type_Etude_Sensibilite,
                                                result_v_RT_Data_Bouche_Conduit_Collection,
                                                aCOMETH_Data_Bouche_Conduit_Collection);
                                            result.Ventilation_Mecanique_Collection.Add(v_COMETH_Data_Ventilation_Mecanique_VM_Ext_PartI);
                                        }
                                    }
                                    else
                                    {
                                        throw new NotAKnownObject(v_VM_Ext.GetType());
                                    }
                                }
                            }
                            else
                            {
                                // The messages follow the flags: no Repris outlet reports a
                                // missing reprise, and no other outlet reports a missing
                                // soufflage. Extensions have their Name put into the text; other
                                // systems are attached to the exception as
                                // RT_Data_Ventilation_Mecanique.
                                if (!aBoucheConduitEssouffle)
                                {
                                    if(v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                    {
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + v_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise");
                                    }
                                    else
                                    {
                                        throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise", v_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                    }
                                }
                                else if (!aBoucheConduitReprise)
                                {
                                    if (v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                    {
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + v_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage");
                                    }
                                    else
                                    {
                                        throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage", v_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                    }

                                }
                                else
                                {
                                    if (v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                    {
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + v_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise");
                                    }
                                    else
                                    {
                                        throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise", v_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                    }
                                }
                            }
                        }
                        else if (v_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Simple_Flux)
                        {
                            //On a à faire ici à des ventilations mécaniques simple flux
                            //On doit s'assurer que chacune d'entre elles aient une bouche connectée ET du bon type en fonction de si la ventilation est en soufflage ou repris

                            RT_Data_Bouche_Conduit_Collection result_v_RT_Data_Bouche_Conduit_Collection = new RT_Data_Bouche_Conduit_Collection();

                            // Simple-flux branch: the linked outlets are gathered from every
                            // group, using the same Index match as the double-flux branch.
                            foreach (RT_Data_Groupe v_COMETH_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                            {
                                foreach (RT_Data_Bouche_Conduit v_COMETH_Data_Bouche_Conduit in v_COMETH_Data_Groupe.Bouche_Conduit_Collection)
                                {
                                    if (v_COMETH_Data_Bouche_Conduit.Id_Systeme_Mecanique == v_RT_Data_Ventilation_Mecanique.Index)
                                    {
                                        result_v_RT_Data_Bouche_Conduit_Collection.Add(v_COMETH_Data_Bouche_Conduit);
                                    }
                                }
                            }

                            //On regarde si toutes les bouches sont bien du même type, soit on a des bouches de soufflage présente soit on ne les a pas
                            int v_est_soufflage = -1;
                            // v_est_soufflage starts at -1 to mean that no outlet has been seen
                            // yet. The first outlet's type, cast to int, sets it, and any later
                            // outlet of a different type throws. Every outlet of one simple-flux
                            // system therefore shares one type.
                            foreach (RT_Data_Bouche_Conduit aRT_Data_Bouche_Conduit in result_v_RT_Data_Bouche_Conduit_Collection)
                            {
                                if (v_est_soufflage == -1)
                                {
                                    v_est_soufflage = (int)aRT_Data_Bouche_Conduit.Type_Bouche_Conduit;
                                }
                                else
                                {
                                    if (v_est_soufflage != (int)aRT_Data_Bouche_Conduit.Type_Bouche_Conduit)
                                    {
                                        throw new InputDataException("Une ventilation simple flux ne peut pas être connectée à la fois à une bouche de soufflage et de repris", aRT_Data_Bouche_Conduit);
                                    }
                                }
                            }

                            // A simple-flux system with no linked outlet throws. Otherwise it is
                            // converted the same way as the double-flux branch.
                            if (result_v_RT_Data_Bouche_Conduit_Collection.Count != 0)
                            {
                                if (v_RT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique_SF)
                                {
                                    RE2020.Core.COMETH_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique = new RE2020.Core.COMETH_Data_Ventilation_Mecanique();
                                    v_COMETH_Data_Ventilation_Mecanique = Convert_Data_Ventilation_Mecanique(
                                        a_RT_Data_Zone,
                                        v_COMETH_Data_Ventilation_Mecanique_SF,
                                        a_RT_Data_Zone.Typologie,
                                        v_Mode_de_calcul,
                                        aRT_Data_Simu.Type_Etude_Sensibilite,
                                        result_v_RT_Data_Bouche_Conduit_Collection,
                                        aCOMETH_Data_Bouche_Conduit_Collection);
                                    result.Ventilation_Mecanique_Collection.Add(v_COMETH_Data_Ventilation_Mecanique);
                                }
                                else if (v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                {
                                    if (Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataVentilationMecanique().ContainsKey(v_VM_Ext.GetType()))
                                    {
                                        result.Ventilation_Mecanique_Collection.Add(v_VM_Ext);

                                        // Unlike the double-flux branch, this test asks only for
                                        // IRT_Data_Double_Flux before adding a converted system
                                        // next to the extension.
                                        if(v_VM_Ext is IRT_Data_Double_Flux v_VM_Ext_PartI)
                                        {
                                    RE2020.Core.COMETH_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique_VM_Ext_PartI = new RE2020.Core.COMETH_Data_Ventilation_Mecanique();
                                    v_COMETH_Data_Ventilation_Mecanique_VM_Ext_PartI = Convert_Data_Ventilation_Mecanique(
                                        a_RT_Data_Zone,
                                                v_VM_Ext as IRT_Data_Double_Flux,
                                        a_RT_Data_Zone.Typologie,
                                        v_Mode_de_calcul,
                                        aRT_Data_Simu.Type_Etude_Sensibilite,
                                        result_v_RT_Data_Bouche_Conduit_Collection,
                                        aCOMETH_Data_Bouche_Conduit_Collection);
                                            result.Ventilation_Mecanique_Collection.Add(v_COMETH_Data_Ventilation_Mecanique_VM_Ext_PartI);
                                }
                                    }
                                    else
                                    {
                                        throw new NotAKnownObject(v_VM_Ext.GetType());
                                    }
                                }
                            }
                            else
                            {
                                if (v_RT_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                {
                                    throw new InputDataException("Erreur dans l'extension dynamique nommée : " + v_RT_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux n'a pas été raccordée à une bouche + conduit");
                                }
                                else
                                {
                                    throw new InputDataException("Une ventilation simple flux n'a pas été raccordée à une bouche + conduit", v_RT_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                }

                            }
                        }
                        else if (v_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Assistance_Mecanique_Ventilation_Hybride)
                        {
                            // Hybrid assistance is converted only for a concrete
                            // RT_Data_Ventilation_Mecanique, using the zone height. The result
                            // goes to Ventilation_Naturelle_Hybride_Collection, and an extension
                            // of this type adds nothing.
                            if (v_RT_Data_Ventilation_Mecanique is RT_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_NATURELLE_Hybride)
                            {
                                RE2020.Core.COMETH_Data_Ventilation_Naturelle_Hybride v_COMETH_Data_Ventilation_Naturelle_Hybride = Convert_Data_Ventilation_Naturelle_Hybride(
                                    v_COMETH_Data_Ventilation_NATURELLE_Hybride,
                                    a_RT_Data_Zone,
                                    a_RT_Data_Zone.Typologie,
                                    a_RT_Data_Zone.Hauteur_Zone);
                                result.Ventilation_Naturelle_Hybride_Collection.Add(v_COMETH_Data_Ventilation_Naturelle_Hybride);
                            }
                        }
                    }

                    break;
                // Any mode outside the seven listed throws here, after groups, EA and permeability
                // have already been converted.
                default:
                    throw new System.NotSupportedException("Mode de calcul non supporté");
            }

            // Process CTA_CONNECT_BOUCHE
            // Pour les ventilations mécaniques double flux et CTA, on doit indiquer aux bouches,conduits qui leur sont connectées qu'elles le sont
            // afin de ne pas compter le débit en surplus sur les bouches de soufflage et de reprise
            // on en profite pour cumuler les débits de dep des reprises/souflage mécaniques

            double v_Qsouf_stack = 0;
            // Running totals of the dep flows of outlets served by the DAV unit. Repris and
            // soufflage flows add into the same three totals.
            double v_Qsouf_Noc_stack = 0;
            double v_Qsouf_CH_stack = 0;

            foreach (RE2020.Core.COMETH_Data_Groupe aCOMETH_Data_Groupe in result.Groupe_Collection)
            {
                foreach (RE2020.Core.COMETH_Data_Bouche_Conduit aCOMETH_Data_Bouche_Conduit in aCOMETH_Data_Groupe.Bouche_Conduit_Collection)
                {
                    // For each converted outlet, the converted system is fetched from result by
                    // the outlet's Index_Systeme_Mecanique.
                    RE2020.NORBEMEX_Data_Ventilation_Mecanique a_COMETH_Data_Ventilation_Mecanique = result.Ventilation_Mecanique_Collection.GetElementAtIndex(aCOMETH_Data_Bouche_Conduit.Index_Systeme_Mecanique); 
                    // Only outlets whose system is a NORBEMEX_Centrale_Double_Flux_DAV are counted
                    // and flagged; every other outlet keeps its current Is_CTA_Connected value.
                    if (a_COMETH_Data_Ventilation_Mecanique is RE2020.Core.Engine.NORBEMEX_Centrale_Double_Flux_DAV)
                    {
                        if (aCOMETH_Data_Bouche_Conduit is RE2020.Core.COMETH_Data_Bouche_Conduit_Repris aCOMETH_Data_Bouche_Conduit_Repris)
                        {
                            v_Qsouf_stack += aCOMETH_Data_Bouche_Conduit_Repris.Qv_rep_ZN_dep_occ;
                            v_Qsouf_Noc_stack += aCOMETH_Data_Bouche_Conduit_Repris.Qv_rep_ZN_dep_inocc;
                            v_Qsouf_CH_stack += aCOMETH_Data_Bouche_Conduit_Repris.Qv_rep_CH_dep;
                        }
                        else if (aCOMETH_Data_Bouche_Conduit is RE2020.Core.COMETH_Data_Bouche_Conduit_Soufflage aCOMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            v_Qsouf_stack += aCOMETH_Data_Bouche_Conduit_Soufflage.Qv_souf_ZN_dep_occ;
                            v_Qsouf_Noc_stack += aCOMETH_Data_Bouche_Conduit_Soufflage.Qv_souf_ZN_dep_inocc;
                            v_Qsouf_CH_stack += aCOMETH_Data_Bouche_Conduit_Soufflage.Qv_souf_CH_dep;
                        }

                        // The flag is set for any outlet under such a system, even one that is
                        // neither a Repris nor a Soufflage subtype and so added no flow.
                        aCOMETH_Data_Bouche_Conduit.Is_CTA_Connected = true;
                    }
                }
            }

            aCOMETH_Data_Bouche_Conduit_Collection = null;

            // Convert Puits Climatique au format COMETH si le Mode de calcul est C, EC ou DC
            switch (v_Mode_de_calcul)
            {
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:
                    // Each climatic well must be referenced by at least one input system's
                    // Id_Puits_Climatique, or the conversion throws. Only connected wells are
                    // converted, in input order.
                    foreach (RT_Data_Puits_Climatique v_Puit_Climatique in a_RT_Data_Zone.Puits_Climatique_Collection)
                    {
                        bool v_Puit_Climatique_pas_connecte_vm = true;
                        foreach (IRT_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                        {
                            if (v_COMETH_Data_Ventilation_Mecanique.Id_Puits_Climatique == v_Puit_Climatique.Index)
                            {
                                v_Puit_Climatique_pas_connecte_vm = false;
                                // A VMC_Simple_Flux system linked to the well is rejected when any
                                // of its outlets is Repris. Because a simple-flux system's outlets
                                // all share one type, this refuses Repris-only systems.
                                if (v_COMETH_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Simple_Flux)
                                {
                                    foreach (RT_Data_Groupe v_COMETH_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Bouche_Conduit v_COMETH_Data_Bouche_Conduit in v_COMETH_Data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            if (v_COMETH_Data_Bouche_Conduit.Id_Systeme_Mecanique == v_COMETH_Data_Ventilation_Mecanique.Index && v_COMETH_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                                            {
                                                if(v_COMETH_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                                {
                                                    throw new InputDataException("Erreur dans l'extension dynamique nommée : " + v_COMETH_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique");
                                                }
                                                else
                                                {
                                                    throw new InputDataException("Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique", v_COMETH_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        if (v_Puit_Climatique_pas_connecte_vm)
                        {
                            throw new InputDataException("Un puits climatique n'a pas été connecté à une ventilation mécanique", v_Puit_Climatique);
                        }
                        else
                        {
                            result.Puits_Climatique_Collection.Add(Convert_Data_Puits_Climatique(v_Puit_Climatique));
                        }
                    }
                    break;

            }

            // Hydraulic wells follow the same rules as climatic wells and run only in the same
            // three modes, tested here with an if instead of a switch.
            if (v_Mode_de_calcul == E_Mode_de_calcul.Th_DC || v_Mode_de_calcul == E_Mode_de_calcul.Th_C || v_Mode_de_calcul == E_Mode_de_calcul.Th_EC)
            {
                // Convert Puits Hydraulique au format COMETH
                foreach (RT_Data_Puits_Hydraulique v_Puit_Hydraulique in a_RT_Data_Zone.Puits_Hydraulique_Collection)
                {
                    bool v_Puit_Hydraulique_pas_connecte_vm = true;
                    foreach (IRT_Data_Ventilation_Mecanique v_COMETH_Data_Ventilation_Mecanique in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        // One referencing system is enough to accept the well; several systems may
                        // point to the same well, and each of them is checked for Repris outlets.
                        if (v_COMETH_Data_Ventilation_Mecanique.Id_Puits_Hydraulique == v_Puit_Hydraulique.Index)
                        {
                            v_Puit_Hydraulique_pas_connecte_vm = false;
                            if (v_COMETH_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Simple_Flux)
                            {
                                foreach (RT_Data_Groupe v_COMETH_Data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                                {
                                    foreach (RT_Data_Bouche_Conduit v_COMETH_Data_Bouche_Conduit in v_COMETH_Data_Groupe.Bouche_Conduit_Collection)
                                    {
                                        if (v_COMETH_Data_Bouche_Conduit.Id_Systeme_Mecanique == v_COMETH_Data_Ventilation_Mecanique.Index && v_COMETH_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                                        {
                                            if(v_COMETH_Data_Ventilation_Mecanique is IData_Ventilation_Mecanique_Extension v_VM_Ext)
                                            {
                                                throw new InputDataException("Erreur dans l'extension dynamique nommée : " + v_COMETH_Data_Ventilation_Mecanique.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit hydraulique");
                                            }
                                            else
                                            {
                                                throw new InputDataException("Une ventilation simple flux de repris ne peut pas être connectée à un puit hydraulique", v_COMETH_Data_Ventilation_Mecanique as RT_Data_Ventilation_Mecanique);
                                            }

                                        }
                                    }
                                }
                            }
                        }
                    }

                    if (v_Puit_Hydraulique_pas_connecte_vm)
                    {
                        throw new InputDataException("Un puits hydraulique n'a pas été connecté à une ventilation mécanique", v_Puit_Hydraulique);
                    }
                    else
                    {
                        result.Puits_Hydraulique_Collection.Add(Convert_Data_Puits_Hydraulique(v_Puit_Hydraulique));
                    }
                }
            }

            // On return, the input zone also carries its updated Is_Traversant and Typologie.
            return result;
        }
    }
}
