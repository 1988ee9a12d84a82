/*
 * Converts one RT2012 building zone into a COMETH zone and checks its inputs along the way,
 * throwing InputDataException on the first rule broken. The steps run in a fixed order. The zone
 * area and per-group weights feed the typology, which is built through a new Prepro_Scenario_RT.
 * The typology is needed before SHON_RT, the groups, EA, permeability and ventilation are
 * converted. Converted groups supply Af, At and the terminal list handed to each ventilation
 * conversion. The filled ventilation list is then looked up by index for the CTA DAV flow balance
 * check, and climatic and hydraulic wells are checked and converted last. The input zone is also
 * modified: Is_Traversant and Typologie are written back onto it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using COMETH.Data.Entree.Ven.Data_Ventilation_Naturelle_Hybride;
using COMETH.Moteur;
using COMETH.Moteur.Ven.Puits_Hydraulique;
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ven;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH_Objet
    {

        #region PREPRO SCENARIO

        /// <summary>
        /// Converti la zone d'un bâtiment provenant de la dll RT2012 en une zone COMETH
        /// </summary>
        internal COMETH_Data_Zone Convert_Data_Zone(RT_Data_Zone a_RT_Data_Zone, RT_Data_Simu aRT_Data_Simu,
            COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
            List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Classe_Altitude aAltitude)
        {
            // For an individual house or collective housing, every mechanical ventilation of the
            // zone is scanned, and the first one of type CTA_DAV stops the conversion with an
            // error naming its Name and Index.
            if (a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle || a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
            {
                foreach (IRT_Data_Ventilation_Mecanique data_vmecha in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                {
                    bool is_ventMechaDAV = false;
                    bool is_ventMechaDF = false;
                    is_ventMechaDF = (data_vmecha.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux);
                    is_ventMechaDAV = (data_vmecha.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV);
                    // Only the DAV test decides anything here; the error text tells the user which
                    // system to change.
                    if (is_ventMechaDAV)
                    {
                        throw new InputDataException("Ventilation_Mecanique (nom:"+data_vmecha.Name+", index:"+data_vmecha.Index+"): les Centrales de Traitement d'Air DAV ne peuvent pas être utilisées en usages d'habitation - maison individuelle ou logement collectif.");
                    }
                }
            }
            // Except for collective housing, Is_Traversant is overwritten on the input zone. It
            // becomes Non for the night part of 1 to 4 star hotels and for medicalised residences,
            // and Oui for every other usage. Collective housing keeps the value it came with.
            if (a_RT_Data_Zone.Usage != RT_Usage.Residentiel_collectif)
            {
                if (a_RT_Data_Zone.Usage != RT_Usage.Hotel_1_etoile_partie_nuit
                    && a_RT_Data_Zone.Usage != RT_Usage.Hotel_2_etoile_partie_nuit
                    && a_RT_Data_Zone.Usage != RT_Usage.Hotel_3_etoile_partie_nuit
                    && a_RT_Data_Zone.Usage != RT_Usage.Hotel_4_etoile_partie_nuit
                    && a_RT_Data_Zone.Usage != RT_Usage.Residence_medicalisee
                    && a_RT_Data_Zone.Usage != RT_Usage.Residence_medicalisee
                    && a_RT_Data_Zone.Usage != RT_Usage.Residence_medicalisee
                    )
                    a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Oui;
                else
                    a_RT_Data_Zone.Is_Traversant = RT_Oui_Non.Non;
            }
            // The COMETH zone is filled step by step below and returned at the end.
            COMETH_Data_Zone l_zone = new COMETH_Data_Zone();

            // The calculation mode read here selects which later blocks run: EA, the ventilation
            // branch, and the two well blocks.
            E_Mode_de_calcul l_Mode_de_calcul = aRT_Data_Simu.Mode_Calcul_RT;
            int l_Departement = (int)aRT_Data_Simu.Departement;

            // The COMETH zone keeps the RT zone's index so that later lookups can match the two.
            l_zone.Index = a_RT_Data_Zone.Index;

            /***** Calcul de la surface de la zone ******/
            double l_Azone = 0;
            // The zone area is the sum over groups of SHAB for housing usages (individual house,
            // collective housing) and of SURT otherwise. For example, two office groups with SURT
            // 120 and 80 give Azone = 200.
            foreach (RT_Data_Groupe l_data_groupe in a_RT_Data_Zone.Groupe_Collection)
            {
                if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                //si HG, la surface de la zone est la somme des SHAbs des groupes
                {
                    l_Azone += l_data_groupe.SHAB;
                }
                else //si pas HG, la surface de la zone est la somme des SURT des groupes
                    l_Azone += l_data_groupe.SURT;
            }
            // Azone is stored on the zone and is also passed below to the typology and to each
            // group conversion.
            l_zone.Azone = l_Azone;

            /***** Calcul de la pondération de la surface des groupes *****/
            float[] l_Pond_Azone = new float[a_RT_Data_Zone.Groupe_Collection.Count];
            // Group weights are computed only when Azone is positive, so a zone with zero area
            // keeps an array of zeros instead of dividing by zero. Each weight uses the same
            // measure as Azone, so the weights add up to 1. With the example above they are
            // 120/200 = 0.6 and 80/200 = 0.4.
            if (l_Azone > 0)
            {
                // The index advances in step with Groupe_Collection, so weight i belongs to group
                // i in collection order. The typology conversion relies on this order.
                int l_index_groupe = 0;
                foreach (RT_Data_Groupe l_data_groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    //si HG, la pondération d'un groupe est la somme de sa SHAB / la SHAB des groupes de la zone
                    if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
                        l_Pond_Azone[l_index_groupe] = (float)(l_data_groupe.SHAB / l_Azone);
                    else //si pas HG, la pondération d'un groupe est la somme de sa SURT / la SURT des groupes de la zone
                        l_Pond_Azone[l_index_groupe] = (float)(l_data_groupe.SURT / l_Azone);
                    l_index_groupe++;
                }
            }

            #region Ratios de surface Rat_l
            //somme des Pourcents_SurfaceLocaux pour les zones virtuelles >1 avec l'explorer
            if (a_RT_Data_Zone.is_Rat_l == E_Is_Rat_l.Personnalisees)
            {
                // With custom room-area ratios, the values are summed as floats and the sum is
                // rounded to three decimals before it is compared with 1. A sum such as 0.5 +
                // 0.5004 = 1.0004 rounds to 1.000 and passes, while 1.002 throws.
                float l_Sum = 0;
                foreach (double l_value in a_RT_Data_Zone.Rat_l)
                {
                    float l_value2 = (float)l_value;
                    l_Sum += l_value2;
                }
                // The exception names the zone and the Rat_l field so the error can be traced back
                // to the input.
                if (Math.Round(l_Sum, 3) > 1)
                    throw new InputDataException("La somme des ratios de surface des locaux Rat_l pour la définition des apports internes d'une des zones du projet n'est pas égale à 1.",
                                a_RT_Data_Zone, "Rat_l");
            }
            #endregion

            #region Typologie Cometh
            // The usage must be set before the typology is built, because the typology, the
            // Tjusth/Tt table and several checks depend on it.
            if (a_RT_Data_Zone.Usage == RT_Usage.Non_Renseigne) throw new InputDataException("L'usage de la zone n'est pas renseigné.", a_RT_Data_Zone);
            // This flag is always false at this point and is passed as is to the typology
            // conversion.
            bool has_Exigence_RT_DH_Tics = false;
            // A new Prepro_Scenario_RT is created for each zone and added to the COMETH pool
            // before use. It builds the zone typology from the Rat_l choice and values, the
            // dwelling count, the usage, Azone, the group weights, the mode and the
            // sensitivity-study type, and the result is stored back on the RT zone.
            Prepro_Scenario_RT prepro_RT = new Prepro_Scenario_RT();
            COMETH_Pool_Prepro_Scenario.Add_Prepro_Scenario(prepro_RT);
            // Normalement cette méthode devrait être appelée dans le Convert_RT_Data_Bat_To_COMETH_Data_Bat, mais à ce niveau , 
            // les données de masques n'ont pas été chargées 
            a_RT_Data_Zone.Typologie = prepro_RT.Convert_Data_Typologie(a_RT_Data_Zone.is_Rat_l == E_Is_Rat_l.Personnalisees,
                a_RT_Data_Zone.Rat_l, has_Exigence_RT_DH_Tics, a_RT_Data_Zone.NB_logement, a_RT_Data_Zone.Usage, l_Azone, l_Pond_Azone, "",
                                                                            l_Mode_de_calcul, aRT_Data_Simu.Type_Etude_Sensibilite);
            // SHON_RT is first copied from the input. Housing keeps this value, while the other
            // usages overwrite it below.
            l_zone.SHON_RT = a_RT_Data_Zone.SHON_RT;

            if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif || a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle)
            {
                // For housing, SHON_RT must be strictly positive and the zone must have at least
                // one dwelling, otherwise the input is rejected with the field name.
                if (a_RT_Data_Zone.SHON_RT <= 0)
                    throw new InputDataException("La SHON_RT de la zone doit être strictement supérieure à 0 en logement individuel ou collectif.",
                                                a_RT_Data_Zone, "SHON_RT");
                if (a_RT_Data_Zone.NB_logement < 1)
                    throw new InputDataException("Le nombre de logement ne peut pas être strictement inférieur à 1 en logement individuel ou collectif.",
                                                a_RT_Data_Zone, "Nb_Logement");
            }
            else
            {
                // For other usages SHON_RT is derived from the area: Azone times the typology's
                // surface coefficient. For example, Azone 200 with a coefficient of 1.1 gives 220.
                l_zone.SHON_RT = l_zone.Azone * a_RT_Data_Zone.Typologie.Get_Coefficient_Multiplicatif_De_Surface();
            }
            // The COMETH typology is taken from the RT typology wrapper.
            l_zone.Typologie = a_RT_Data_Zone.Typologie.TypologieCometh;
            // The manual Rouv calculation type must be set before Init_Calcul_Rouv_Manuel runs,
            // since the initialisation follows that type.
            l_zone.Typologie.Type_Calcul_Rouv_Manuel = a_RT_Data_Zone.Typologie.GetType_Calcul_Rouv_Manuel();
            l_zone.Typologie.Init_Calcul_Rouv_Manuel();
            #endregion

            #region Hauteur_Zone
            // The zone height must be strictly positive. Zero or a negative value is rejected,
            // naming hauteur_zone.
            l_zone.Hauteur_Zone = a_RT_Data_Zone.Hauteur_Zone;
            if (a_RT_Data_Zone.Hauteur_Zone <= 0)
                throw new InputDataException("La hauteur entre le point le plus bas de la zone et le point le plus haut de la zone doit être strictement positive",
                            a_RT_Data_Zone, "hauteur_zone");
            #endregion

            #region Groupe_Collection
            // The mean height is the zone's base height plus half its height. For example, Hauteur
            // 3 and Hauteur_Zone 6 give 3 + 0.5 × 6 = 6.
            l_zone.Hauteur_Moyenne = a_RT_Data_Zone.Hauteur + (0.5 * a_RT_Data_Zone.Hauteur_Zone);
            // A zone with no group is rejected before any group is converted.
            if (a_RT_Data_Zone.Groupe_Collection.Count == 0)
                throw new InputDataException("Une zone doit contenir au moins un groupe.", a_RT_Data_Zone);
            if (a_RT_Data_Zone.Groupe_Collection != null)
            {
                // has_Hall records that a hall has already been met, so a second one can be
                // refused.
                bool has_Hall = false;
                // Tjusth and Tt are chosen from the usage. The branches are tested in order and
                // the first match wins. A usage matched by no branch keeps 0 for both.
                double l_Tjusth = 0, l_Tt = 0;
                if (a_RT_Data_Zone.Usage == RT_Usage.Maison_individuelle || a_RT_Data_Zone.Usage == RT_Usage.Bureaux || a_RT_Data_Zone.Usage == RT_Usage.Hopital_partie_jour)
                {
                    // Individual house, offices and hospital day part get 0.5 and 0.25.
                    l_Tjusth = 0.5; l_Tt = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Residentiel_collectif)
                {
                    // Collective housing gets 0.7 and 0.25.
                    l_Tjusth = 0.7; l_Tt = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Creche_garderie_pouponniere || a_RT_Data_Zone.Usage == RT_Usage.Ecole_Primaire || a_RT_Data_Zone.Usage == RT_Usage.Secondaire_partie_jour
                    || a_RT_Data_Zone.Usage == RT_Usage.Universite)
                {
                    // Nurseries, primary and secondary schools and universities get 0.7 and 0.4.
                    l_Tjusth = 0.7; l_Tt = 0.4;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Bureaux || a_RT_Data_Zone.Usage == RT_Usage.Hotel_1_etoile_partie_nuit
               ||
               a_RT_Data_Zone.Usage == RT_Usage.Hotel_1_2_etoile_partie_jour || a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_4_etoile_partie_jour
               || a_RT_Data_Zone.Usage == RT_Usage.Hotel_2_etoile_partie_nuit || a_RT_Data_Zone.Usage == RT_Usage.Hotel_3_etoile_partie_nuit
               || a_RT_Data_Zone.Usage == RT_Usage.Hotel_4_etoile_partie_nuit || a_RT_Data_Zone.Usage == RT_Usage.Residence_medicalisee
               || a_RT_Data_Zone.Usage == RT_Usage.Residence_medicalisee || a_RT_Data_Zone.Usage == RT_Usage.Hopital_partie_nuit
               || a_RT_Data_Zone.Usage == RT_Usage.Residence_medicalisee)
                {
                    // Hotels, medicalised residences and hospital night part get 0.8 and 0.25.
                    l_Tjusth = 0.8; l_Tt = 0.25;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Restauration_continue || a_RT_Data_Zone.Usage == RT_Usage.Restauration_1_Repas_Jour_5_7 || a_RT_Data_Zone.Usage == RT_Usage.Restauration_2_Repas_Jour_6_7
                    || a_RT_Data_Zone.Usage == RT_Usage.Restauration_2_repas_Jour_7_7 || a_RT_Data_Zone.Usage == RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7 || a_RT_Data_Zone.Usage == RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7)
                {
                    // All catering usages get 0.9 and 0.1.
                    l_Tjusth = 0.9; l_Tt = 0.1;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Centre_commercial_Magasin_ZI || a_RT_Data_Zone.Usage == RT_Usage.Industrie_3_87j_7j || a_RT_Data_Zone.Usage == RT_Usage.Industrie_8_18)
                {
                    // Shopping centres and industry get 0.7 and 0.1.
                    l_Tjusth = 0.7; l_Tt = 0.1;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Aerogare || a_RT_Data_Zone.Usage == RT_Usage.Gymnase_Sportif_Scolaire || a_RT_Data_Zone.Usage == RT_Usage.Gymnase_Municipal_Privee)
                {
                    // Air terminals and gymnasiums get 0.9 and 0.
                    l_Tjusth = 0.9; l_Tt = 0;
                }
                else if (a_RT_Data_Zone.Usage == RT_Usage.Occupation_Continue)
                {
                    // Continuous occupation gets 0.5 and 0.1.
                    l_Tjusth = 0.5; l_Tt = 0.1;
                }

                // Each RT group is converted in collection order, so COMETH group i corresponds to
                // RT group i.
                foreach (RT_Data_Groupe l_rt_groupe in a_RT_Data_Zone.Groupe_Collection)
                {
                    // A group counts as served by a CTA when any of its terminals has an
                    // Id_Systeme_Mecanique equal to the Index of a CTA_DAV ventilation of the
                    // zone. The break only leaves the terminal loop, but once set the flag stays
                    // true.
                    bool is_GroupeTraiteParCTA = false;

                    foreach (IRT_Data_Ventilation_Mecanique Ven_Meca in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        foreach (RT_Data_Bouche_Conduit rt_data_Bouche_Conduit in l_rt_groupe.Bouche_Conduit_Collection)
                        {
                            if (Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV 
                                && Ven_Meca.Index == rt_data_Bouche_Conduit.Id_Systeme_Mecanique)
                            {
                                is_GroupeTraiteParCTA = true;
                                break;
                            }
                        }
                    }
                    // The group conversion receives the zone, the typology, Azone, the masks and
                    // orientation lists, all the zone's ventilations, Tjusth, the usage, the
                    // altitude and the CTA flag. The result is appended, so the new group is
                    // always the last element.
                    l_zone.Groupe_Collection.Add(Convert_Data_Groupe(a_RT_Data_Zone, l_rt_groupe, aRT_Data_Simu, a_RT_Data_Zone.Typologie, l_Azone, aCollect_COMETH_Data_Masque_Collection,
                        aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Zone.Ventilation_Mecanique_Collection, l_Tjusth 
                        , a_RT_Data_Zone.Usage,
                        aAltitude, is_GroupeTraiteParCTA));

                    // A group flagged as hall records its position in the COMETH list. A second
                    // hall in the same zone throws.
                    if (l_rt_groupe.Is_Hall == RT_Oui_Non.Oui)
                    {
                        if (has_Hall)
                            throw new InputDataException("Il ne peut pas y avoir plus d'un hall dans la zone.", a_RT_Data_Zone);
                        has_Hall = true; l_zone.Hall_Index = l_zone.Groupe_Collection.Count - 1;
                    }
                    // Pocc and Pderog are set on the group that was just appended, with the values
                    // chosen from the usage above.
                    l_zone.Groupe_Collection[l_zone.Groupe_Collection.Count - 1].Pocc = l_Tjusth;
                    l_zone.Groupe_Collection[l_zone.Groupe_Collection.Count - 1].Pderog = l_Tt;
                }

                // A zone made of a single group that is not a hall has that group marked as hall
                // on the COMETH side only. The RT input stays unchanged.
                if (a_RT_Data_Zone.Groupe_Collection.Count == 1
                    && (a_RT_Data_Zone.Groupe_Collection[0].Is_Hall == RT_Oui_Non.Non))
                {
                    l_zone.Groupe_Collection[0].Is_Hall = true;
                }
            }
            #endregion

            #region Af_zone et At_zone
            // Af_zone and At_zone are reset and then summed over the converted groups. For
            // example, groups with Af 50 and 30 give Af_zone 80.
            if (l_zone.Groupe_Collection != null)
            {
                l_zone.Af_zone = 0;
                l_zone.At_zone = 0;
                foreach (COMETH_Data_Groupe l_Groupe_COMETH in l_zone.Groupe_Collection)
                {
                    l_zone.Af_zone += l_Groupe_COMETH.Af;
                    l_zone.At_zone += l_Groupe_COMETH.At;
                }
            }
            #endregion

            #region EA
            // Internal gains (EA) are converted only in the CalculC, CalculE_Hiver and CalculD_CE1
            // modes.
            if (l_Mode_de_calcul == E_Mode_de_calcul.CalculC
                || l_Mode_de_calcul == E_Mode_de_calcul.CalculE_Hiver
                || l_Mode_de_calcul == E_Mode_de_calcul.CalculD_CE1)
            {
                Convert_Data_EA(a_RT_Data_Zone, l_zone, a_RT_Data_Zone.Typologie);
            }
            #endregion

            #region Permea
            // Permeability is converted in every mode, using the typology and the
            // sensitivity-study type.
            Convert_Data_Permea(a_RT_Data_Zone, l_zone, a_RT_Data_Zone.Typologie, aRT_Data_Simu.Type_Etude_Sensibilite);
            #endregion

            #region Data_Bouche_Conduit_Collection
            // All COMETH terminals of all groups are gathered into one flat list, in group order.
            // Each ventilation conversion below receives this list, and it is released after the
            // DAV check.
            COMETH_Data_Bouche_Conduit_Collection l_COMETH_Data_Bou_Cond_Coll = new COMETH_Data_Bouche_Conduit_Collection();
            foreach (COMETH_Data_Groupe l_data_Groupe in l_zone.Groupe_Collection)
            {
                foreach (COMETH_Data_Bouche_Conduit l_data_bou_cond in l_data_Groupe.Bouche_Conduit_Collection)
                    l_COMETH_Data_Bou_Cond_Coll.Add(l_data_bou_cond);
            }
            #endregion
            #region Ventilation_Mecanique_Collection
            // The ventilation conversion depends on the mode, and any mode not listed here throws.
            switch (l_Mode_de_calcul)
            {
                case E_Mode_de_calcul.CalculB:
                case E_Mode_de_calcul.CalculE_Ete:
                case E_Mode_de_calcul.CalculE_CE1:
                case E_Mode_de_calcul.CalculD:
                    // In modes B, E_Ete, E_CE1 and D, exactly one ventilation is built from a
                    // fresh default RT ventilation with no RT terminal list, whatever ventilations
                    // the zone declares.
                    COMETH_Data_Ventilation_Mecanique l_vmecha = new COMETH_Data_Ventilation_Mecanique();
                    l_vmecha = Convert_Data_Ventilation_Mecanique(a_RT_Data_Zone, new RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique(), a_RT_Data_Zone.Typologie,
                        l_Mode_de_calcul, aRT_Data_Simu.Type_Etude_Sensibilite, null, l_COMETH_Data_Bou_Cond_Coll);
                    l_zone.Ventilation_Mecanique_Collection.Add(l_vmecha);
                    break;
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculD_CE1:
                    // In modes C, E_Hiver and D_CE1, each declared ventilation is handled
                    // according to its type.
                    foreach (IRT_Data_Ventilation_Mecanique l_data_ven_meca in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                    {
                        // Simple flow, double flow, CTA DAV and any extension type go through the
                        // two-way check: they must be linked to both exhaust and supply terminals.
                        if (l_data_ven_meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Simple_Flux
                            || l_data_ven_meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux
                            || l_data_ven_meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV
                            || l_data_ven_meca is IData_Ventilation_Mecanique_Extension) // ou une ventilation mécanique étendue
                        {
                            // The terminals kept are those whose Id_Systeme_Mecanique equals this
                            // ventilation's Index. Any terminal that is not Repris counts as
                            // supply.
                            RT_Data_Bouche_Conduit_Collection l_rt_data_bou_cond_coll = new RT_Data_Bouche_Conduit_Collection();
                            bool has_S = false, has_R = false;
                            foreach (RT_Data_Groupe l_rt_data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                            {
                                foreach (RT_Data_Bouche_Conduit l_rt_data_bou_cond in l_rt_data_Groupe.Bouche_Conduit_Collection)
                                {
                                    if (l_rt_data_bou_cond.Id_Systeme_Mecanique == l_data_ven_meca.Index)
                                    {
                                        l_rt_data_bou_cond_coll.Add(l_rt_data_bou_cond);
                                        if (l_rt_data_bou_cond.Type_Bouche_Conduit == E_Type_Bouche.Repris)  //on vérifie que la ventilation est connectée à de la repris
                                            has_R = true;
                                        else                                                                //on vérifie que la ventilation est connectée à du souffrage
                                            has_S = true;
                                    }
                                }
                            }
                            // When both directions are present, a built-in RT ventilation is
                            // converted with its own terminals and the full COMETH terminal list.
                            if (has_R & has_S) //on vérifie que la ventilation est connectée à de la repris et du souffrage
                            {
                                if (l_data_ven_meca is RT_Data_Ventilation_Mecanique)
                                {
                                    COMETH_Data_Ventilation_Mecanique l_vmecha_2012 = new COMETH_Data_Ventilation_Mecanique();
                                    l_vmecha_2012 = Convert_Data_Ventilation_Mecanique(a_RT_Data_Zone, (l_data_ven_meca as RT_Data_Ventilation_Mecanique), a_RT_Data_Zone.Typologie, l_Mode_de_calcul,
                                        aRT_Data_Simu.Type_Etude_Sensibilite, l_rt_data_bou_cond_coll, l_COMETH_Data_Bou_Cond_Coll);
                                    l_zone.Ventilation_Mecanique_Collection.Add(l_vmecha_2012);
                                }
                                else if (l_data_ven_meca is IData_Ventilation_Mecanique_Extension)
                                {   
                                    // An extension is accepted only if its runtime type is
                                    // registered with the extensions manager. It is added to the
                                    // zone as is, and a Partie_I double-flow extension also gets a
                                    // converted COMETH entry. An unregistered type throws
                                    // NotAKnownExtension.
                                    if(Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataVentilationMecanique().ContainsKey(l_data_ven_meca.GetType()))
                                    {
                                        l_zone.Ventilation_Mecanique_Collection.Add(l_data_ven_meca as NORBEMEX_Data_Ventilation_Mecanique);
                                        if (l_data_ven_meca is IRT_Data_Ventil_Meca_Partie_I)
                                        {
                                            if (l_data_ven_meca is IRT_Data_Double_Flux)
                                            {
                                                COMETH_Data_Ventilation_Mecanique l_vmecha_2012_Partie_I = new COMETH_Data_Ventilation_Mecanique();
                                                l_vmecha_2012_Partie_I = Convert_Data_Ventilation_Mecanique(a_RT_Data_Zone, (l_data_ven_meca as IRT_Data_Double_Flux), a_RT_Data_Zone.Typologie, l_Mode_de_calcul,
                                                                aRT_Data_Simu.Type_Etude_Sensibilite, l_rt_data_bou_cond_coll, l_COMETH_Data_Bou_Cond_Coll);
                                                l_zone.Ventilation_Mecanique_Collection.Add(l_vmecha_2012_Partie_I);
                                            }
                                        }
                                    }
                                    else
                                        throw new NotAKnownExtension(l_data_ven_meca.GetType()); // L'extension est inconnue
                                }
                            }
                            else
                            {
                                // Exhaust is checked first, so a ventilation with no terminal at
                                // all reports the missing exhaust. Extensions get a message with
                                // their name; built-in ventilations pass the ventilation object to
                                // the exception.
                                if (!has_R)
                                { //on vérifie que la ventilation est connectée à de la repris
                                    if (l_data_ven_meca is IData_Ventilation_Mecanique_Extension)
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_data_ven_meca.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise");
                                    else
                                        throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de reprise",
                                        l_data_ven_meca as RT_Data_Ventilation_Mecanique);
                                }

                                // Reached only when exhaust is present, so this reports the
                                // missing supply.
                                if (!has_S)
                                {//on vérifie que la ventilation est connectée à du souffrage 
                                    if (l_data_ven_meca is IData_Ventilation_Mecanique_Extension)
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_data_ven_meca.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage");
                                    else
                                        throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage",
                                        l_data_ven_meca as RT_Data_Ventilation_Mecanique);
                                }
                                if (l_data_ven_meca is IData_Ventilation_Mecanique_Extension)
                                    throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_data_ven_meca.Name + "\n Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise");
                                else
                                    throw new InputDataException("Une ventilation double flux ou une CTA n'a pas été raccordé à une bouche + conduit de soufflage et une bouche + conduit de reprise",
                                    l_data_ven_meca as RT_Data_Ventilation_Mecanique);
                            }
                        }
                        else if (l_data_ven_meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Assistance_Mecanique_Ventilation_Hybride)
                        {
                            // For hybrid ventilation assistance, the terminals linked by Index are
                            // collected the same way, without splitting them by direction.
                            RT_Data_Bouche_Conduit_Collection l_rt_data_bou_cond_coll = new RT_Data_Bouche_Conduit_Collection();
                            foreach (RT_Data_Groupe l_rt_data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                            {
                                foreach (RT_Data_Bouche_Conduit l_rt_data_bou_cond in l_rt_data_Groupe.Bouche_Conduit_Collection)
                                {
                                    if (l_rt_data_bou_cond.Id_Systeme_Mecanique == l_data_ven_meca.Index)
                                        l_rt_data_bou_cond_coll.Add(l_rt_data_bou_cond);
                                }
                            }
                            // The first terminal sets the reference direction, and any later
                            // terminal with a different Type_Bouche_Conduit throws, so all linked
                            // terminals share one direction.
                            int type_sens_soufflage = -1;
                            foreach (RT_Data_Bouche_Conduit l_data_bouche in l_rt_data_bou_cond_coll)
                            {
                                if (type_sens_soufflage == -1) // c'est le première de la boucle => on initialise juste la variable et rien d'autre 
                                type_sens_soufflage = (int)l_data_bouche.Type_Bouche_Conduit;
                                else if (type_sens_soufflage != (int)l_data_bouche.Type_Bouche_Conduit)
                                        throw new InputDataException("Une ventilation simple flux ne peut pas être connectée à la fois à une bouche de soufflage et de repris", l_data_bouche);
                            }
                            // At least one linked terminal is required. A built-in ventilation is
                            // converted, while a registered extension is added as is plus a
                            // converted entry if it is double flow. An unknown extension type
                            // throws.
                            if (l_rt_data_bou_cond_coll.Count != 0)
                            {
                                if (l_data_ven_meca is RT_Data_Ventilation_Mecanique)
                                {
                                COMETH_Data_Ventilation_Mecanique l_vmecha_ssf = new COMETH_Data_Ventilation_Mecanique();
                                    l_vmecha_ssf = Convert_Data_Ventilation_Mecanique(a_RT_Data_Zone, (l_data_ven_meca as RT_Data_Ventilation_Mecanique), a_RT_Data_Zone.Typologie, l_Mode_de_calcul,
                                        aRT_Data_Simu.Type_Etude_Sensibilite, l_rt_data_bou_cond_coll, l_COMETH_Data_Bou_Cond_Coll);
                                l_zone.Ventilation_Mecanique_Collection.Add(l_vmecha_ssf);
                                }
                                else if (l_data_ven_meca is IData_Ventilation_Mecanique_Extension)
                                {
                                    if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataVentilationMecanique().ContainsKey(l_data_ven_meca.GetType()))
                                    {
                                        l_zone.Ventilation_Mecanique_Collection.Add(l_data_ven_meca as NORBEMEX_Data_Ventilation_Mecanique);
                                        if (l_data_ven_meca is IRT_Data_Double_Flux)
                                        {
                                            COMETH_Data_Ventilation_Mecanique l_vmecha_ssf = new COMETH_Data_Ventilation_Mecanique();
                                            l_vmecha_ssf = Convert_Data_Ventilation_Mecanique(a_RT_Data_Zone, (l_data_ven_meca as IRT_Data_Double_Flux), a_RT_Data_Zone.Typologie, l_Mode_de_calcul,
                                                                aRT_Data_Simu.Type_Etude_Sensibilite, l_rt_data_bou_cond_coll, l_COMETH_Data_Bou_Cond_Coll);
                                            l_zone.Ventilation_Mecanique_Collection.Add(l_vmecha_ssf);
                                        }
                                    }
                                    else
                                        throw new NotAKnownExtension(l_data_ven_meca.GetType()); // L'extension est inconnue
                                }
                            }
                            else
                            {
                                // With no linked terminal, the error names the extension, or it
                                // carries the built-in ventilation object.
                                if (l_data_ven_meca is IData_Ventilation_Mecanique_Extension)
                                    throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_data_ven_meca.Name + "\n Une ventilation simple flux n'a pas été raccordée à une bouche + conduit");
                                else
                                throw new InputDataException("Une ventilation simple flux n'a pas été raccordée à une bouche + conduit", l_data_ven_meca as RT_Data_Ventilation_Mecanique);
                            }
                        }
                        else if (l_data_ven_meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Assistance_Mecanique_Ventilation_Hybride)
                        { // on double check que la Ventilation Mecanique est une ventilation mecanique classique
                            if(l_data_ven_meca is RT_Data_Ventilation_Mecanique)
                            {
                                COMETH_Data_Ventilation_Naturelle_Hybride l_VNH = Convert_Data_Ventilation_Naturelle_Hybride(
                                    l_data_ven_meca as RT_Data_Ventilation_Mecanique, a_RT_Data_Zone, a_RT_Data_Zone.Typologie, a_RT_Data_Zone.Hauteur_Zone);
                                l_zone.Ventilation_Naturelle_Hybride_Collection.Add(l_VNH);
                            }
                        }
                    }
                    break;
                default:
                    // Any mode not listed above stops the conversion here, so the later blocks
                    // only see the supported modes.
                    throw new NotSupportedException("Mode de calcul non supporté");
            }
            #endregion
            #region Bouche_Conduit_Collection
            // These sums collect the flows of terminals served by DAV ventilations, per period:
            // unheated occupied, unheated unoccupied and heating.
            double l_debit_volumique_somme_souffles_ZN_dep_occ = 0,
                    l_debit_volumique_somme_souffles_ZN_dep_inocc = 0,
                    l_debit_volumique_somme_souffles_CH_dep_occ = 0,
                    l_debit_volumique_somme_souffles_CH_dep_inocc = 0;
            // premier_passage becomes 1 once a DAV ventilation that is not an extension is met.
            // The balance check below runs only in that case.
            int premier_passage = 0;

            foreach (COMETH_Data_Groupe l_data_groupe in l_zone.Groupe_Collection)
            {
                foreach (COMETH_Data_Bouche_Conduit l_data_bou_cond in l_data_groupe.Bouche_Conduit_Collection)
                {
                    // The ventilation is found by the terminal's Index_Systeme_Mecanique in the
                    // COMETH ventilation list built above, so this block must run after the
                    // ventilation block.
                    NORBEMEX_Data_Ventilation_Mecanique l_data_ven_meca = l_zone.Ventilation_Mecanique_Collection.GetElementAtIndex(l_data_bou_cond.Index_Systeme_Mecanique);
                    if (l_data_ven_meca is IData_Ventilation_Mecanique_DAV)
                    {
                        if (!(l_data_ven_meca is IData_Ventilation_Mecanique_Extension))
                        {
                            premier_passage = 1;
                        }
                        // Exhaust and supply flows are added into the same three sums. The check
                        // below requires those sums to be exactly zero, using == on doubles with
                        // no tolerance.
                        if (l_data_bou_cond is COMETH_Data_Bouche_Conduit_Repris)
                        {
                            l_debit_volumique_somme_souffles_ZN_dep_occ += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_occ;
                            l_debit_volumique_somme_souffles_ZN_dep_inocc += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_inocc;
                            l_debit_volumique_somme_souffles_CH_dep_occ += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep;
                            // The engine holds one heating flow per terminal (the occupied one): no unoccupied heating flow to add.
                            // l_debit_volumique_somme_souffles_CH_dep_inocc += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep_inocc;

                        }
                        else if (l_data_bou_cond is COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            l_debit_volumique_somme_souffles_ZN_dep_occ += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_occ;
                            l_debit_volumique_somme_souffles_ZN_dep_inocc += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_inocc;
                            l_debit_volumique_somme_souffles_CH_dep_occ += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep;
                            // The engine holds one heating flow per terminal (the occupied one): no unoccupied heating flow to add.
                            // l_debit_volumique_somme_souffles_CH_dep_inocc += (l_data_bou_cond as COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep_inocc;
                        }

                        // Every terminal served by a DAV ventilation is flagged as CTA-connected,
                        // whether it is exhaust or supply.
                        l_data_bou_cond.Is_CTA_Connected = true;
                    }
                }
            }
            // The unoccupied heating sum is never added to and stays 0, so the test rests on the
            // other three sums. Any non-zero sum throws.
            if(premier_passage ==1)
            {
                if(!((l_debit_volumique_somme_souffles_ZN_dep_occ == 0 && l_debit_volumique_somme_souffles_ZN_dep_inocc== 0 && l_debit_volumique_somme_souffles_CH_dep_occ == 0)
                && (l_debit_volumique_somme_souffles_CH_dep_inocc == 0)))
                {
                throw new InputDataException("La différence des débits volumiques soufflés et repris reliés à une CTA DAV n'est pas nulle");
                }
            }
            // The flat terminal list is no longer needed once the ventilations and the DAV check
            // are done.
            l_COMETH_Data_Bou_Cond_Coll = null;
            #endregion

            #region Puit_climatique_Collection
            // Climatic wells are converted only in modes C, E_Hiver and D_CE1. In the other modes
            // the zone's well collection stays empty.
            switch (l_Mode_de_calcul)
            {
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculE_Hiver:
                case E_Mode_de_calcul.CalculD_CE1:
                    // Each well must be linked to at least one ventilation whose
                    // Id_Puits_Climatique equals the well's Index.
                    foreach (RT_Data_Puits_Climatique l_rt_puits in a_RT_Data_Zone.Puits_Climatique_Collection)
                    {
                        bool is_puit_haves = false;
                        foreach (IRT_Data_Ventilation_Mecanique l_rt_vm in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                        {
                            if (l_rt_vm.Id_Puits_Climatique == l_rt_puits.Index)
                            {
                                // A linked hybrid assistance must have no exhaust terminal, and a
                                // linked CTA_DAV is rejected outright. Extensions get an error
                                // message that includes their name.
                                is_puit_haves = true;
                            // on double check que la Ventilation Mecanique est une ventilation mecanique classique
                            if (l_rt_vm.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Assistance_Mecanique_Ventilation_Hybride)
                            {
                                foreach (RT_Data_Groupe l_rt_data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                                {
                                    foreach (RT_Data_Bouche_Conduit l_rt_data_bou_cond in l_rt_data_Groupe.Bouche_Conduit_Collection)
                                    {
                                        if (l_rt_data_bou_cond.Id_Systeme_Mecanique == l_rt_vm.Index && l_rt_data_bou_cond.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                                        {
                                                if (l_rt_vm is IData_Ventilation_Mecanique_Extension)
                                                    throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_rt_vm.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique");
                                                else
                                                throw new InputDataException("Une ventilation simple flux de repris ne peut pas être connectée à un puit climatique",
                                                    l_rt_vm as RT_Data_Ventilation_Mecanique);
                                        }
                                    }
                                }
                            }
                            else if (l_rt_vm.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
                            {
                                    if (l_rt_vm is IData_Ventilation_Mecanique_Extension)
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_rt_vm.Name + "\n Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit climatique");
                                else
                                throw new InputDataException("Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit climatique",
                                    l_rt_vm as RT_Data_Ventilation_Mecanique);
                            }
                            }
                        }
                    // A well linked to no ventilation throws. Otherwise it is converted and added,
                    // after its links have passed the checks above.
                    if (!is_puit_haves)
                        throw new InputDataException("Un puits climatique n'a pas été connecté à une ventilation mécanique", l_rt_puits);
                    l_zone.Puits_Climatique_Collection.Add(Convert_Data_Puits_Climatique(l_rt_puits));

                }
                break;
            }
            #endregion
            #region Puits_Hydraulique_Collection
            // Hydraulic wells follow the same rules in the same three modes, matched through
            // Id_Puits_Hydraulique.
            switch (l_Mode_de_calcul)
            {
                case E_Mode_de_calcul.CalculD_CE1:
                case E_Mode_de_calcul.CalculC:
                case E_Mode_de_calcul.CalculE_Hiver:
                    foreach (RT_Data_Puits_Hydraulique l_rt_puits in a_RT_Data_Zone.Puits_Hydraulique_Collection)
                    {
                        bool is_puit_haves = false;
                        foreach (IRT_Data_Ventilation_Mecanique l_rt_vm in a_RT_Data_Zone.Ventilation_Mecanique_Collection)
                        {
                            // Any ventilation whose Id_Puits_Hydraulique equals this well's Index
                            // counts as a link. All of them are checked, not only the first.
                            if (l_rt_vm.Id_Puits_Hydraulique == l_rt_puits.Index)
                            {
                                is_puit_haves = true;
                                // on double check que la Ventilation Mecanique est une ventilation mecanique classique
                                if (l_rt_vm.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Assistance_Mecanique_Ventilation_Hybride)
                                {
                                    foreach (RT_Data_Groupe l_rt_data_Groupe in a_RT_Data_Zone.Groupe_Collection)
                                    {
                                        foreach (RT_Data_Bouche_Conduit l_rt_data_bou_cond in l_rt_data_Groupe.Bouche_Conduit_Collection)
                                        {
                                            if (l_rt_data_bou_cond.Id_Systeme_Mecanique == l_rt_vm.Index && l_rt_data_bou_cond.Type_Bouche_Conduit == E_Type_Bouche.Repris)
                                            {
                                                if (l_rt_vm is IData_Ventilation_Mecanique_Extension)
                                                    throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_rt_vm.Name + "\n Une ventilation simple flux de repris ne peut pas être connectée à un puit hydraulique");
                                                else
                                                throw new InputDataException("Une ventilation simple flux de repris ne peut pas être connectée à un puit hydraulique",
                                                    l_rt_vm as RT_Data_Ventilation_Mecanique);
                                            }
                                        }
                                    }
                                }
                                else if (l_rt_vm.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
                                {
                                    if (l_rt_vm is IData_Ventilation_Mecanique_Extension)
                                        throw new InputDataException("Erreur dans l'extension dynamique nommée : " + l_rt_vm.Name + "\n Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit hydraulique");
                                    else
                                    throw new InputDataException("Une centrale de traitement d'air à débit variable ne peut pas être connectée à un puit hydraulique",
                                        l_rt_vm as RT_Data_Ventilation_Mecanique);
                                }
                            }
                        }
                        // An unlinked hydraulic well throws. Otherwise it is converted and added
                        // to the zone.
                        if (!is_puit_haves)
                            throw new InputDataException("Un puits hydraulique n'a pas été connecté à une ventilation mécanique", l_rt_puits);
                        l_zone.Puits_Hydraulique_Collection.Add(Convert_Data_Puits_Hydraulique(l_rt_puits));
                    }
                    break;
            }
            #endregion

            // The returned zone holds the groups, the summed areas, the ventilations and the wells
            // built for the current mode.
            return l_zone;
        }
        #endregion
    }
}
