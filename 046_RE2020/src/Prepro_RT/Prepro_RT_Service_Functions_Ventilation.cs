/*
 * Converts a zone's RT input data for air inlets, envelope permeability, earth-air and hydraulic
 * wells and mechanical ventilation into COMETH engine data objects. Convert_Data_EA and
 * Convert_Data_Permea do not build a new zone: they append entries to the groups of the COMETH
 * zone passed in and return that same object, so that zone's groups must already exist and match
 * the RT groups (by position for inlets, by Index for permeability). Both split each flow over
 * windward and leeward façades, with pressure coefficients from
 * Prepro_ventilation_Conventionnel.Get_Cp using the zone's mean height and a fixed bati_eleve
 * screening. The well converters build new objects by copying fields, and the ventilation
 * converter chooses its output by calculation mode.
 */
using System;
using System.Linq;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Entree.Bat;
using RE2020.Entree.Ven;
using RE2020.Entree.Envlp;
using RE2020.Typologie;
using RE2020.Entree.Inst;
using RE2020.Entree.Char;
using COMETH.Data.Entree.Bat.Data_Groupe;
using COMETH.Data.Entree.Ven.Data_Permeabilite;
using COMETH.Data.Entree.Ven.Data_Entree_Air;
using COMETH.Data.Entree.Ven.Data_Bouche_Conduit;
using Prepro_RT.ventilation.Calc.IxnenorCalc;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using RE2020.Entree.Zne;
using COMETH.Data.Entree.Ven.Data_Puits_Climatique;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;

using COMETH.Data.Entree.Bat.Data_Zone;
using COMETH.Moteur.Ven.Permeabilite;
using ClassesIxnenorCalc;
using Prepro_RT.DPE.Data_VentilationMecanique;
using COMETH.Data.Entree.Ven.Data_Ventillateur_Simple_Flux_Orientation;
using COMETH.Data.Entree.Ven.Data_Bouche_Soufflage;
using COMETH.Data.Entree.Ven.Data_Bouche_Extraction;
using RE2020.Entree.Ven.Enumerated;
using RE2020.Entree.Envlp.Donnee_Saisie.Calepinage.Surface_Vitree;
using RE2020.DPE;


namespace RE2020.Prepro_RT
{
    partial class Prepro_RT_Service
    {
        /// <summary>
        /// Appends air-inlet entries to each COMETH group, with fixed and self-regulating inlets
        /// handled separately. Zones taller than 3 whose GetIHeberg result is not indiv get four
        /// entries per inlet type (two heights, each on windward and leeward sides), each carrying
        /// a quarter of the total. Other zones get two entries (windward and leeward) at one
        /// height, each carrying half. A group with a null inlet collection, or with no inlets of a
        /// type, gets no entries of that type.
        /// </summary>
        internal COMETH.Data.Entree.Bat.Data_Zone.COMETH_Data_Zone Convert_Data_EA(RT_Data_Zone aRT_Data_Zone, COMETH.Data.Entree.Bat.Data_Zone.COMETH_Data_Zone aZone, Typologie_Base aTypologie)
        {
            // The zone's mean height, not the inlet height, is what every Get_Cp call in this
            // method uses.
            double aTheta_moy = aZone.Hauteur_Moyenne;
            // Screening class is fixed for every Cp computed here, whatever the site.
            E_Ecrantage LE_E_ecrantage = E_Ecrantage.bati_eleve;
            // Example: Hauteur_Zone 3 takes the else branch even for collective housing, because
            // the test is strictly greater than 3.
            if ((aRT_Data_Zone.Hauteur_Zone > 3) && (this.GetIHeberg(aTypologie) != E_Mitoyennete.indiv))
            {
                // Inlet heights at a quarter and three quarters of the zone height, capped at 15.
                // For example, a 20 m zone gives min 15, so heights 3.75 and 11.25.
                double[] aH_EA =
                {
                    0.25*Math.Min(aRT_Data_Zone.Hauteur_Zone,15),
                    0.75*Math.Min(aRT_Data_Zone.Hauteur_Zone,15)
                };

                double aCp_EA;

                Prepro_ventilation_Conventionnel LPrepro_ventilation_Conventionnel = new Prepro_ventilation_Conventionnel();
                // Groups are paired by position: RT group i feeds COMETH group i, so aZone must
                // have at least as many groups as the RT zone, or the indexer fails.
                for (int i = 0; i < aRT_Data_Zone.Groupe_Collection.Count; i++)
                {
                    RT_Data_Groupe LDataGroupe = aRT_Data_Zone.Groupe_Collection[i];
                    COMETH_Data_Groupe LCOMETH_Data_Groupe = aZone.Groupe_Collection[i];

                    bool LCreateEA = false;
                    double LDebit = 0;
                    double LR_f = 0;



                    // Inlets are sorted into fixed and self-regulating lists. Any other
                    // Type_entree_air value is ignored.
                    if (LDataGroupe.Entree_Air_Collection != null)
                    {
                        RT_Data_Entree_Air_Collection LDebitExigible = new RT_Data_Entree_Air_Collection();
                        RT_Data_Entree_Air_Collection LDebitExigibleAR = new RT_Data_Entree_Air_Collection();
                        double LmodulePourcentageDebitPasse = 0;

                        foreach (RT_Data_Entree_Air LDataEntreeAir in LDataGroupe.Entree_Air_Collection)
                        {
                            if (LDataEntreeAir.Type_entree_air == E_Type_entree_air.fixe)
                                LDebitExigible.Add(LDataEntreeAir);
                            else if (LDataEntreeAir.Type_entree_air == E_Type_entree_air.autoreglable)
                                LDebitExigibleAR.Add(LDataEntreeAir);
                        }

                        // Sums the fixed modules and accumulates R_f weighted by module. A zero
                        // module throws InputDataException before anything is added to the group.
                        foreach (RT_Data_Entree_Air item in LDebitExigible)
                        {
                            LCreateEA = true;
                            if(item.Module == 0 )
                                throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", item, "Module");
                            LDebit += item.Module; // débit en kn/m
                            LR_f += item.R_f * item.Module;

                        }
                        // LR_f becomes the module-weighted mean. Example: modules 30 and 45 with
                        // R_f 0.2 and 0.4 give (6 + 18) / 75 = 0.32, and each of the four entries
                        // gets 75 × 0.25 = 18.75.
                        if (LCreateEA)
                        {
                            LR_f /= LDebit;
                            LDebit = LDebit * 0.25;


                            // The first two entries use the windward coefficient and the last two
                            // the leeward one. aCp_EA is overwritten in between, so the order of
                            // these calls matters.
                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_au_vent, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_Fixe(
                                    aH_EA[0],
                                    LDebit,
                                    LR_f,
                                    aCp_EA));

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_Fixe(
                                    aH_EA[1],
                                    LDebit,
                                    LR_f,
                                    aCp_EA));

                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy,
                                E_Facade_vent.facade_sous_le_vent,
                                LE_E_ecrantage,
                                aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_Fixe(
                                    aH_EA[0],
                                    LDebit,
                                    LR_f,
                                    aCp_EA));

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_Fixe(
                                    aH_EA[1],
                                    LDebit,
                                    LR_f,
                                    aCp_EA));
                        }

                        // The accumulators are reset so that the self-regulating pass does not
                        // inherit the fixed-inlet totals.
                        LCreateEA = false;
                        LDebit = 0;
                        LR_f = 0;
                        double LDeltaP1_AR = 0; //j-1
                        double LDeltaP2_AR = 0; //j-2

                        double LPortAR_1 = 0;
                        


                        // Module_1 and Module_2 are summed separately. The pressure values are not
                        // summed: each item overwrites them, so the last item's Delta_P1_AR and
                        // Delta_P2_AR are used for every entry.
                        foreach (RT_Data_Entree_Air item in LDebitExigibleAR)
                        {
                            LCreateEA = true;
                            LDebit += item.Module_1;
                            LPortAR_1 += item.Module_2;

                            LDeltaP1_AR = item.Delta_P1_AR;
                            LDeltaP2_AR = item.Delta_P2_AR;

                            // R_f is weighted by Module_1 and later divided by the Module_1 total,
                            // giving a Module_1-weighted mean.
                            LmodulePourcentageDebitPasse += item.R_f * item.Module_1;
                            // The list holds only autoreglable items, so this branch's module
                            // check does not run for any of them.
                            if (item.Type_entree_air == E_Type_entree_air.fixe)
                            {
                                if (item.Module == 0)
                                    throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", item, "Module");
                            }
                            
                        }

                        // Both module sums are scaled by 0.25 so that each of the four entries
                        // carries a quarter. The weighted R_f and the pressure values are passed
                        // unscaled.
                        if (LCreateEA)
                        {
                            LmodulePourcentageDebitPasse /= LDebit;
                            LPortAR_1 = LPortAR_1 * 0.25;

                            LDebit = LDebit * 0.25;


                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_au_vent, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_AutoReglable(
                                    aH_EA[0],
                                    LDebit,
                                    LPortAR_1, LDeltaP1_AR, LDeltaP2_AR,
                                    LmodulePourcentageDebitPasse,
                                    aCp_EA));

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_AutoReglable(
                                    aH_EA[1],
                                    LDebit,
                                    LPortAR_1, LDeltaP1_AR, LDeltaP2_AR,
                                    LmodulePourcentageDebitPasse,
                                    aCp_EA));

                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy,
                                E_Facade_vent.facade_sous_le_vent,
                                LE_E_ecrantage,
                                aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_AutoReglable(
                                    aH_EA[0],
                                    LDebit,
                                    LPortAR_1, LDeltaP1_AR, LDeltaP2_AR,
                                    LmodulePourcentageDebitPasse,
                                    aCp_EA));

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_AutoReglable(
                                    aH_EA[1],
                                    LDebit,
                                    LPortAR_1, LDeltaP1_AR, LDeltaP2_AR,
                                    LmodulePourcentageDebitPasse,
                                    aCp_EA));
                        }
                    }
                }
            }
            else
            {
                // Single inlet height at 92% of the zone height capped at 3. For example, a 2.5 m
                // zone gives 2.3 and a 5 m zone gives 2.76.
                double LH_EA = 0.92 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 3);
                double aCp_EA;
                Prepro_ventilation_Conventionnel LPrepro_ventilation_Conventionnel = new Prepro_ventilation_Conventionnel();
                // Groups are paired by position as in the other branch, with the same requirement
                // on aZone's group count.
                for (int i = 0; i < aRT_Data_Zone.Groupe_Collection.Count; i++)
                {
                    RT_Data_Groupe LDataGroupe = aRT_Data_Zone.Groupe_Collection[i];
                    COMETH_Data_Groupe LCOMETH_Data_Groupe = aZone.Groupe_Collection[i];

                    bool LCreateEA = false;
                    double LDebit = 0;
                    double LR_f = 0;

                    if (LDataGroupe.Entree_Air_Collection != null)
                    {

                        RT_Data_Entree_Air_Collection LDebitExigible = new RT_Data_Entree_Air_Collection();
                        RT_Data_Entree_Air_Collection LDebitExigibleAR = new RT_Data_Entree_Air_Collection();


                        // Unlike the other branch, two independent if tests are used. Since an
                        // item has one type, the result is the same split.
                        foreach (RT_Data_Entree_Air LDataEntreeAir in LDataGroupe.Entree_Air_Collection)
                        {
                            if (LDataEntreeAir.Type_entree_air == E_Type_entree_air.fixe)
                                LDebitExigible.Add(LDataEntreeAir);
                            if (LDataEntreeAir.Type_entree_air == E_Type_entree_air.autoreglable)
                                LDebitExigibleAR.Add(LDataEntreeAir);
                        }

                        foreach (RT_Data_Entree_Air item in LDebitExigible)
                        {
                            LCreateEA = true;
                            if (item.Module == 0)
                                throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", item, "Module");
                            LDebit += item.Module; // débit en kn/m
                            LR_f += item.R_f * item.Module;

                        }
                        // The module-weighted mean R_f is computed as above. The total is halved
                        // because only two entries, windward then leeward, share it.
                        if (LCreateEA)
                        {
                            LR_f /= LDebit;
                            LDebit = LDebit * 0.5;
                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_au_vent, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_Fixe(
                                    LH_EA,
                                    LDebit,
                                    LR_f,
                                    aCp_EA));

                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy,
                                E_Facade_vent.facade_sous_le_vent,
                                LE_E_ecrantage,
                                aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_Fixe(
                                    LH_EA,
                                    LDebit,
                                    LR_f,
                                    aCp_EA));
                        }

                        // The accumulators are reset before the self-regulating pass.
                        LCreateEA = false;
                        LDebit = 0;
                        LR_f = 0;
                        double LDeltaP1_AR = 0; //j-1
                        double LDeltaP2_AR = 0; //j-2

                        double LPortAR_1 = 0;


                        // As in the other branch, Delta_P1_AR and Delta_P2_AR end up as the last
                        // item's values. Here a zero Module_1 or Module_2 throws, but only after
                        // the item's values have already been added to the running totals.
                        foreach (RT_Data_Entree_Air item in LDebitExigibleAR)
                        {
                            LCreateEA = true;
                            LDebit += item.Module_1;
                            LPortAR_1 += item.Module_2;

                            LDeltaP1_AR = item.Delta_P1_AR;
                            LDeltaP2_AR = item.Delta_P2_AR;

                            LR_f += item.R_f * item.Module_1;

                            if (item.Module_1 == 0)
                                throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", item, "Debit_f");
                            if (item.Module_2 == 0)
                                throw new InputDataException("Le module de l'entrée d'air ne peut pas être nul.", item, "Debit_f");


                        }

                        // Module_1 and Module_2 totals are halved for the two entries. R_f is
                        // divided by the Module_1 total to give its weighted mean.
                        if (LCreateEA)
                        {
                            LR_f /= LDebit;
                            LPortAR_1 = LPortAR_1 * 0.5;

                            LDebit = LDebit * 0.5;


                            // The windward coefficient comes first, then it is overwritten with
                            // the leeward one for the second entry.
                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_au_vent, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_AutoReglable(
                                    LH_EA,
                                    LDebit,
                                    LPortAR_1, LDeltaP1_AR, LDeltaP2_AR,
                                    LR_f,
                                    aCp_EA));

                            aCp_EA = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy,
                                E_Facade_vent.facade_sous_le_vent,
                                LE_E_ecrantage,
                                aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);

                            LCOMETH_Data_Groupe.Entree_Air_Collection.Add(
                                new COMETH_Data_Entree_Air_AutoReglable(
                                    LH_EA,
                                    LDebit,
                                    LPortAR_1, LDeltaP1_AR, LDeltaP2_AR,
                                    LR_f,
                                    aCp_EA));
                        }
                    }
                }
            }

            return aZone;
        }
        /// <summary>
        /// Appends air-permeability entries to each COMETH group: four façade entries (two heights,
        /// windward and leeward) sharing one flow, plus a roof entry when the zone has roof area.
        /// The Q4PaSurf value is chosen from user input or a typology default, then may be
        /// overridden by the sensitivity-study type.
        /// </summary>
        internal COMETH.Data.Entree.Bat.Data_Zone.COMETH_Data_Zone Convert_Data_Permea(RT_Data_Zone aRT_Data_Zone, COMETH.Data.Entree.Bat.Data_Zone.COMETH_Data_Zone aZone, Typologie_Base aTypologie, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            double aTheta_moy = aZone.Hauteur_Moyenne;
            E_Ecrantage LE_E_ecrantage = E_Ecrantage.bati_eleve;

            // Same quarter and three-quarter heights as the inlets, capped at 15. These heights
            // apply regardless of dwelling type, unlike Convert_Data_EA.
            double[] aH_Permea =
            {
                    0.25*Math.Min(aRT_Data_Zone.Hauteur_Zone,15),
                    0.75*Math.Min(aRT_Data_Zone.Hauteur_Zone,15)
            };

            double aCp_Permea;

            Prepro_ventilation_Conventionnel LPrepro_ventilation_Conventionnel = new Prepro_ventilation_Conventionnel();

            // Dividing areas by 3600 turns an hourly flow per area into a per-second flow.
            double LTSeconde = 3600.0; // h-1 -> s-1

            foreach (COMETH_Data_Groupe item in aZone.Groupe_Collection)
            {
                // The RT group is looked up by the COMETH group's Index, not by position, so the
                // indices of both collections must agree.
                RT_Data_Groupe LDataGroupe = (RT_Data_Groupe)aRT_Data_Zone.Groupe_Collection.GetElementAtIndex(item.Index);
                double aQ4PaSurf = 0;

                // The entered value is used when the user marked it as entered, and always for
                // individual or collective housing. Other usages without entered data fall back to
                // the typology default.
                if ((LDataGroupe.Permeabilite.Valeur_Saisie_Defaut_Q4PaSurf == RT_Valeur_Saisie_Defaut.saisie) || (aTypologie.Usage == RT_Usage.individuel) || (aTypologie.Usage == RT_Usage.collectif))
                {
                    // One sampling mode raises the measured value by 20%. For example, 0.8 becomes
                    // 0.96.
                    if (LDataGroupe.Permeabilite.id_echantillonnage_permea == E_echantillonnage_permea.n_echant_singulier)
                        aQ4PaSurf = LDataGroupe.Permeabilite.Q4PaSurf * 1.2;
                    else
                        aQ4PaSurf = LDataGroupe.Permeabilite.Q4PaSurf;

                }
                else
                    aQ4PaSurf = aTypologie.Q4PaSurf_Defaut();

                // Sensitivity types replace the value only for matching usages: fixed 0.20 for
                // individual, fixed 0.60 for collective, and half the value for any other usage.
                // Otherwise the value passes through.
                double LQ4Pa;
                //v1.2
                if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensitive_2) && (aRT_Data_Zone.Usage == RT_Usage.individuel))
                    LQ4Pa = 0.20;
                else if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensitive_3) && (aRT_Data_Zone.Usage == RT_Usage.collectif))
                    LQ4Pa = 0.60;
                else if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.sensitive_4) && (aRT_Data_Zone.Usage != RT_Usage.individuel) && (aRT_Data_Zone.Usage != RT_Usage.collectif))
                    LQ4Pa = 0.5 * aQ4PaSurf;
                else
                    LQ4Pa = aQ4PaSurf;

                // The flow exponent is 2/3. Each Q4 flow is divided by 4^(2/3) ≈ 2.52. Example:
                // LQ4Pa 0.6 and Af 200 give 0.6 × 0.25 × 200 / 3600 / 2.52 ≈ 0.0033 per façade
                // entry. The roof flow omits the 0.25 factor.
                double LCO_4;
                LCO_4 = 2.0 / 3.0;

                // Infiltrations à travers les parois opaques
                //v1.2 * 0.25
                double aQ4Pa_AU_VENT = LQ4Pa * 0.25 * (item.Af / LTSeconde) / Math.Pow(4, LCO_4);

                // Infiltrations à travers la toiture
                double aQ4Pa_Toiture = LQ4Pa * (item.At / LTSeconde) / Math.Pow(4, LCO_4);


                // All four façade entries carry the same quarter flow. Only height and the
                // windward or leeward coefficient differ, and the coefficient is overwritten
                // between the two pairs.
                aCp_Permea = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_au_vent, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                item.Permeabilite_Collection.Add(
                    new COMETH_Data_Permeabilite(
                        aQ4Pa_AU_VENT,
                        aH_Permea[0],
                        aCp_Permea,
                        LCO_4));

                item.Permeabilite_Collection.Add(
                   new COMETH_Data_Permeabilite(
                       aQ4Pa_AU_VENT,
                       aH_Permea[1],
                       aCp_Permea,
                       LCO_4));

                aCp_Permea = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_sous_le_vent, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                item.Permeabilite_Collection.Add(
                    new COMETH_Data_Permeabilite(
                        aQ4Pa_AU_VENT,
                        aH_Permea[0],
                        aCp_Permea,
                        LCO_4));

                item.Permeabilite_Collection.Add(
                   new COMETH_Data_Permeabilite(
                       aQ4Pa_AU_VENT,
                       aH_Permea[1],
                       aCp_Permea,
                       LCO_4));

                // The roof entry is added only when the zone's total roof area is non-zero, but
                // the slope weighting divides by the group's own At.
                if (aZone.At_zone != 0)
                {
                    // The area-weighted mean slope counts only walls with Beta below 60. Example:
                    // a wall with Beta 45 and Ak 30 plus one with Beta 0 and Ak 70, over At 100,
                    // give 13.5.
                    double LPenteToiture = 0;
                    foreach (NORBEMEX_Data_Paroi_Opaque Aparoi in item.Paroi_Opaque_Collection)
                    {
                        if (Aparoi.Beta < 60)
                            LPenteToiture += Aparoi.Beta * (Aparoi.Ak / item.At);
                    }

                    // Slopes strictly between 30 and 60 take the first coefficient class, above 10
                    // up to 30 the second, and everything else the third, including 0 and exactly
                    // 10. The example slope of 13.5 takes the second.
                    if (LPenteToiture < 60 && LPenteToiture > 30)
                        aCp_Permea = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_toiture30_60, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                    else if (LPenteToiture <= 30 && LPenteToiture > 10)
                        aCp_Permea = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_toiture60_80, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);
                    else
                        aCp_Permea = LPrepro_ventilation_Conventionnel.Get_Cp(aTheta_moy, E_Facade_vent.facade_toiture80, LE_E_ecrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.oui);

                    // The roof entry sits at the full, uncapped zone height, not at the capped
                    // façade heights.
                    item.Permeabilite_Collection.Add(
                        new COMETH_Data_Permeabilite(
                            aQ4Pa_Toiture,
                            aRT_Data_Zone.Hauteur_Zone,
                            aCp_Permea,
                            LCO_4));
                }
            }
            return aZone;
        }
        /// <summary>
        /// Builds a new COMETH earth-air well from the RT input by copying geometry, pipe data,
        /// depth and seasonal cut-off temperatures one to one. Only gm is derived, by lookup on
        /// soil type.
        /// </summary>
        internal COMETH_Data_Puits_Climatique Convert_Data_Puits_Climatique(RT_Data_Puits_Climatique a_RT_Data_Puits_Climatique)
        {
            COMETH_Data_Puits_Climatique LCOMETH_Data_Puits_Climatique = new COMETH_Data_Puits_Climatique();

            // gm values are indexed by the integer value of Type_Sol. Only values 0 to 4 fit, and
            // any other value throws IndexOutOfRangeException.
            double[] LgmType = { 1, 0.9, 0.98, 1.04, 1.05 };

            #region Paramètres communs
            LCOMETH_Data_Puits_Climatique.Index = a_RT_Data_Puits_Climatique.Index;
            LCOMETH_Data_Puits_Climatique.d_i = a_RT_Data_Puits_Climatique.d_i;
            LCOMETH_Data_Puits_Climatique.e_p = a_RT_Data_Puits_Climatique.e_p;
            LCOMETH_Data_Puits_Climatique.L = a_RT_Data_Puits_Climatique.L;
            LCOMETH_Data_Puits_Climatique.Lamda_tube = a_RT_Data_Puits_Climatique.Lamda_tube;
            LCOMETH_Data_Puits_Climatique.n_d = a_RT_Data_Puits_Climatique.n_d;
            LCOMETH_Data_Puits_Climatique.gm = LgmType[(int)a_RT_Data_Puits_Climatique.Type_Sol];
            LCOMETH_Data_Puits_Climatique.Z = a_RT_Data_Puits_Climatique.Z;
            #endregion Paramètres communs


            // The management type is copied as is. Only the two cut-off temperatures follow, with
            // no validation.
            LCOMETH_Data_Puits_Climatique.Type_gest_PC = a_RT_Data_Puits_Climatique.Type_gest_PC;

            #region Paramètres PC (réseau de puits climatiques)
            LCOMETH_Data_Puits_Climatique.Theta_ext_arret_PC_ete = a_RT_Data_Puits_Climatique.Theta_ext_arret_PC_ete;
            LCOMETH_Data_Puits_Climatique.Theta_ext_arret_PC_hiver = a_RT_Data_Puits_Climatique.Theta_ext_arret_PC_hiver;
            #endregion Paramètres PC (réseau de puits climatiques)

            return LCOMETH_Data_Puits_Climatique;
        }
        /// <summary>
        /// Builds a new COMETH hydraulic well from the RT input the same way as the earth-air well,
        /// without n_d, plus maximum flow, maximum power, seasonal cut-off temperatures and
        /// management type.
        /// </summary>
        internal COMETH_Data_Puits_Hydraulique Convert_Data_Puits_Hydraulique(RT_Data_Puits_Hydraulique a_RT_Data_Puits_Hydraulique)
        {
            COMETH_Data_Puits_Hydraulique LCOMETH_Data_Puits_Hydraulique = new COMETH_Data_Puits_Hydraulique();

            // This is the same five-entry soil table as the earth-air well. Type_Sol values
            // outside 0 to 4 throw.
            double[] LgmType = { 1, 0.9, 0.98, 1.04, 1.05 };

            #region Paramètres communs
            LCOMETH_Data_Puits_Hydraulique.Index = a_RT_Data_Puits_Hydraulique.Index;
            LCOMETH_Data_Puits_Hydraulique.d_i = a_RT_Data_Puits_Hydraulique.d_i;
            LCOMETH_Data_Puits_Hydraulique.e_p = a_RT_Data_Puits_Hydraulique.e_p;
            LCOMETH_Data_Puits_Hydraulique.L = a_RT_Data_Puits_Hydraulique.L;
            LCOMETH_Data_Puits_Hydraulique.Lamda_tube = a_RT_Data_Puits_Hydraulique.Lamda_tube;
            LCOMETH_Data_Puits_Hydraulique.gm = LgmType[(int)a_RT_Data_Puits_Hydraulique.Type_Sol];
            LCOMETH_Data_Puits_Hydraulique.Z = a_RT_Data_Puits_Hydraulique.Z;
            #endregion Paramètres communs

            #region Paramètres PH (puits hydralique)
            // The hydraulic-only parameters are copied unchanged.
            LCOMETH_Data_Puits_Hydraulique.Q_PH_max = a_RT_Data_Puits_Hydraulique.Q_PH_max;
            LCOMETH_Data_Puits_Hydraulique.P_PH_max = a_RT_Data_Puits_Hydraulique.P_PH_max;
            LCOMETH_Data_Puits_Hydraulique.Theta_ext_arret_PH_hiver = a_RT_Data_Puits_Hydraulique.Theta_ext_arret_PH_hiver;
            LCOMETH_Data_Puits_Hydraulique.Theta_ext_arret_PH_ete = a_RT_Data_Puits_Hydraulique.Theta_ext_arret_PH_ete;
            LCOMETH_Data_Puits_Hydraulique.Type_gestion_PH = a_RT_Data_Puits_Hydraulique.Type_gestion_PH;
            #endregion Paramètres PH (puits hydralique)

            return LCOMETH_Data_Puits_Hydraulique;
        }
        /// <summary>
        /// Chooses the mechanical-ventilation data by calculation mode. Four modes get a fixed
        /// exchanger, three modes are converted from the RT ventilation input, and any other mode
        /// throws NotSupportedException.
        /// </summary>
        internal COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique(RT_Data_Zone aDataZone, RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            COMETH_Data_Ventilation_Mecanique RT_Data_ventilation_Mecanique = null;

            // In these modes the RT ventilation input and the bouche collections are not read. The
            // result is the same fixed exchanger for any input.
            if ((a_Mode == E_Mode_de_calcul.RT_Defaut_Zone) || (a_Mode == E_Mode_de_calcul.RT_Collectif_Neuf) || (a_Mode == E_Mode_de_calcul.RT_Individuel_RenovationResidentiel) || (a_Mode == E_Mode_de_calcul.RT_Collectif_RenovationResidentiel))
            {
                RT_Data_ventilation_Mecanique = new COMETH_Data_Echangeur_BBIO();
                COMETH_Data_Echangeur_BBIO RTBBIO = (COMETH_Data_Echangeur_BBIO)RT_Data_ventilation_Mecanique;
                RTBBIO.Index = 1;
                // The exchanger has a fixed Index of 1 and an efficiency of 0.5.
                RTBBIO.Epsilon = 0.5;
            }
            else if ((a_Mode == E_Mode_de_calcul.RT_MH_Estimatif_Maisons_Plain_Pied) || (a_Mode == E_Mode_de_calcul.RT_MH_Estimatif_Maisons_Etage) || (a_Mode == E_Mode_de_calcul.RT_Collectif_RenovationSimple))
            {
                // The conversion is handed to Convert_Data_Ventilation_Mecanique_reel with the
                // same arguments except the zone.
                RT_Data_ventilation_Mecanique = Convert_Data_Ventilation_Mecanique_reel(a_RT_Data_Ven_Meca, aTypologie_Base, a_Mode, aType_Etude_Sensibilite, aBouche_Conduit_Collection, all_Bouche_Conduit_Collection);
            }
            else
            {
                throw new NotSupportedException();
            }
            return RT_Data_ventilation_Mecanique;
        }
    }
}
