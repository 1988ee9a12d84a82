/*
 * Turns one input mechanical ventilation record into the engine's ventilation object.
 * Type_Ventilation_Mecanique picks one of four result kinds: simple-flux VMC, double-flux VMC,
 * constant-flow CTA (DAC and DAC_TV) or variable-flow CTA (DAV). Each branch copies fields,
 * rejects inconsistent inputs with InputDataException, and derives values such as capped exchanger
 * efficiency and time-weighted fan powers. Engine-side duct mouths are read from
 * all_Bouche_Conduit_Collection by each input mouth's Index, so they must be built before this
 * method runs. The method also writes to them, scaling leak flows under low pressure and spreading
 * Have_Emetteur across a unit's mouths, and it ends with checks that compare fan powers against
 * summed mouth flows.
 */
using System;
using System.Collections.Generic;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// a_RT_Data_Ven_Meca is the input unit, aBouche_Conduit_Collection holds the input mouths
        /// handled with it, and all_Bouche_Conduit_Collection holds the engine-side mouths for the
        /// same indices. aTypologie_Base chooses residential or non-residential handling, a_Mode
        /// relaxes the pre-cooling rules in Th_DB and Th_DC, and aType_Etude_Sensibilite scales
        /// exchanger efficiency.
        /// </summary>
        private Core.COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique_reel(RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, Core.COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            // Stays null until a type branch creates the result; each branch assigns it before
            // setting any field.
            Core.COMETH_Data_Ventilation_Mecanique res = null;
            // Rejects Synchro_Surventil_Puits set to Surventilation_Puits while Is_Rafnoc is
            // Pas_de_Fonction_Rafnoc. Any other Rafnoc value, or no synchronisation, passes.
            if (a_RT_Data_Ven_Meca.Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits && a_RT_Data_Ven_Meca.Is_Rafnoc == RT_Type_Rafnoc.Pas_de_Fonction_Rafnoc)
            {
                // Thrown as a plain System.Exception, so a handler that only catches
                // InputDataException will not catch this one. The check runs before the
                // type branches and so applies to every ventilation type.
                throw new System.Exception("La synchronisation entre passage dans le puits climatique et surventilation mécanique nécessite la présence d'une fonction de rafraichissement par surventilation mécanique.");
            }

            // The branches are exclusive and are tested in order; CTA_DAC and CTA_DAC_TV share one
            // branch and one result class.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Simple_Flux)
            {
                // The fields below are copied unchanged from the input, so the Pch/Pfr check that
                // follows reads the copied values on the result.
                res = new Core.COMETH_Data_VMC_Simple_Flux();
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Index = a_RT_Data_Ven_Meca.Index;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Name = a_RT_Data_Ven_Meca.Name;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Pch = a_RT_Data_Ven_Meca.Pch;
                ((Core.COMETH_Data_VMC_Simple_Flux)res).Pfr = a_RT_Data_Ven_Meca.Pfr;

                // The Pch/Pfr rule applies only when both Id_Puits_Hydraulique and
                // Type_eff_echangeur are positive. Example: Id 3, type 1, Pch 2000, Pfr 0 throws;
                // Id 0 skips the check whatever the powers are.
                if (((Core.COMETH_Data_VMC_Simple_Flux)res).Id_Puits_Hydraulique > 0 && ((Core.COMETH_Data_VMC_Simple_Flux)res).Type_eff_echangeur > 0)
                {
                    // Either power at exactly zero is enough to fail; negative values are not
                    // tested here.
                    if (((Core.COMETH_Data_VMC_Simple_Flux)res).Pch == 0 || ((Core.COMETH_Data_VMC_Simple_Flux)res).Pfr == 0)
                    {
                        throw new InputDataException("Ventilation_Mecanique simple flux par insufflation: la centrale de ventilation est reliée à un puits hydraulique. Les puissances d'échangeur eau/air, Pch et Pfr, doivent être non-nulles !", a_RT_Data_Ven_Meca);
                    }
                }

                // Two fan-power entries, index 0 and index 1, from which the zone index later
                // picks one per time step. Both start at 0.0 and keep that value if the first
                // mouth is neither Repris nor Soufflage.
                double[] ventilationPressure = new double[2];
                // Non-residential buildings take unoccupied and occupied fan powers directly from
                // the input. Residential ones build a single time-weighted power that fills both
                // entries.
                if (!(aTypologie_Base is Typologie_Residentiel))
                {

                    // Non-residential units need at least one mouth, because the first mouth
                    // decides which pair of fan powers applies.
                    if (aBouche_Conduit_Collection.Count == 0)
                    {
                        throw new InputDataException("Un système de ventilation simple flux doit être connecté au minimum à une une bouche conduit");
                    }

                    // Only the first mouth's engine-side type is inspected; the other mouths do
                    // not affect the choice between extraction and supply powers.
                    Core.COMETH_Data_Bouche_Conduit bouche_conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);
                    if (bouche_conduit is Core.COMETH_Data_Bouche_Conduit_Repris)
                    {
                        // Entry 0 holds the unoccupied value and entry 1 the occupied value; the
                        // per-step zone index below selects between them.
                        ventilationPressure[0] = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                        ventilationPressure[1] = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    }
                    else if (bouche_conduit is Core.COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        // Supply mouth first: the same 0/1 layout, filled with the supply-side
                        // powers.
                        ventilationPressure[0] = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                        ventilationPressure[1] = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    }

                    // Low pressure is allowed only in residential buildings. The test runs after
                    // the powers are chosen, but the throw discards them.
                    if (a_RT_Data_Ven_Meca.Niveau_Pression == E_Niveau_Pression.Basse_Pression)
                    {
                        throw new InputDataException("Une ventilation basse pression ne peut être utilisée que dans un bâtiment de type résidentiel");
                    }
                }
                else
                {
                    // Section ESV 2020 si basse pression
                    double h_tot = 168;
                    // Peak hours per regulation type. Type_Regul_Res, cast to int, indexes this
                    // table, so it must be 0 or 1.
                    double[] h_pointe_table = new double[] { 14, 7 };
                    // Seeded from the first mouth, which requires a non-empty collection at this
                    // point.
                    double h_pointe_table_maison = h_pointe_table[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                    foreach (RT_Data_Bouche_Conduit BC in aBouche_Conduit_Collection)
                    {
                        // Keeps the largest peak-hour count over all mouths. Mouths of types 1, 1,
                        // 0 give 7, 7, then 14, so 14 wins; if every mouth is type 1 the result is
                        // 7.
                        h_pointe_table_maison = Math.Max(h_pointe_table[(int)BC.Type_Regul_Res], h_pointe_table_maison);
                    }
                    // Under low pressure, each mouth's leak flow is rescaled and supply mouths are
                    // refused.
                    if (a_RT_Data_Ven_Meca.Niveau_Pression == E_Niveau_Pression.Basse_Pression)
                    {
                        foreach (RT_Data_Bouche_Conduit BC in aBouche_Conduit_Collection)
                        {
                            // Numerator pressure difference for the flow ratio; it is 40 for every
                            // residential typology handled here.
                            double Deltap_bc_maison = 40;
                            if (aTypologie_Base is Typologie_Maison_Individuelle)
                            {
                                Deltap_bc_maison = 40;
                            }
                            else if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {
                                Deltap_bc_maison = 40;
                            }
                            // Denominator pressure difference: 160 for collective residential, and
                            // 80 for single houses or any other residential typology.
                            double Deltap_bc_appart = 80;
                            if (aTypologie_Base is Typologie_Maison_Individuelle)
                            {
                                Deltap_bc_appart = 80;
                            }
                            else if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {
                                Deltap_bc_appart = 160;
                            }

                            double exponent = 2.0 / 3.0; // CR-2510 RSEnv. Section 6.6.3.4 : Deltap_t(1/b)
                            // Flow ratio from the two pressure differences raised to 2/3. Single
                            // house: (40/80)^(2/3) = 0.5^0.667 ≈ 0.630. Collective: (40/160)^(2/3)
                            // = 0.25^0.667 ≈ 0.397. It is recomputed for each mouth but depends
                            // only on the typology.
                            double ratioBC_pression_low_to_high_speed = Math.Pow(Deltap_bc_maison, exponent) / Math.Pow(Deltap_bc_appart, exponent);
                            // Process each duct mouth
                            {
                                // The input mouth's Index locates its engine-side object;
                                // extraction and supply mouths are separate subclasses.
                                Core.COMETH_Data_Bouche_Conduit conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(BC.Index);

                                if (conduit is Core.COMETH_Data_Bouche_Conduit_Repris conduitRepris)
                                {
                                    // Scales the engine-side leak flow in place, so any later
                                    // reader of the shared collection sees the scaled value.
                                    // Qv_rep_fuites 10 becomes about 6.30 in a single house, or
                                    // 3.97 in collective housing.
                                    conduitRepris.Qv_rep_fuites *= ratioBC_pression_low_to_high_speed;
                                }
                                else if (conduit is Core.COMETH_Data_Bouche_Conduit_Soufflage)
                                {   //CR-3322: simple flux envoie un message  d?erreur si bouche conduit en soufflage
                                    // Simple flux at low pressure accepts extraction mouths only.
                                    // The error names the input mouth and its Type_Bouche_Conduit
                                    // field.
                                    throw new InputDataException("Une basse pression ne peut pas être de type soufflage", BC, "Type_Bouche_Conduit");
                                }
                            }
                        }

                    }
                    if (aBouche_Conduit_Collection.Count == 0)
                    {
                        throw new InputDataException("Un système de ventilation double flux doit être connecté au minimum à une une bouche conduit");
                    }

                    // As in the non-residential case, only the first mouth decides between
                    // extraction and supply powers.
                    Core.COMETH_Data_Bouche_Conduit bouche_conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);
                    if (bouche_conduit is Core.COMETH_Data_Bouche_Conduit_Repris)
                    {
                        // Time-weighted fan power: peak power over h_pointe_table_maison hours,
                        // base power over the rest of h_tot = 168. With Pvent_pointe_rep 30,
                        // Pvent_base_rep 10 and 14 peak hours: (30·14 + 10·154)/168 = 1960/168 ≈
                        // 11.67. With 7 peak hours: 1820/168 ≈ 10.83.
                        ventilationPressure[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * h_pointe_table_maison + a_RT_Data_Ven_Meca.Pvent_base_rep * (h_tot - h_pointe_table_maison)) / h_tot;
                        // Both entries hold the same power, so for residential units the zone
                        // index no longer changes Cvent.
                        ventilationPressure[1] = ventilationPressure[0];
                    }
                    else if (bouche_conduit is Core.COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        // Same weighting, applied to the supply-side peak and base powers.
                        ventilationPressure[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * h_pointe_table_maison + a_RT_Data_Ven_Meca.Pvent_base_souf * (h_tot - h_pointe_table_maison)) / h_tot;
                        ventilationPressure[1] = ventilationPressure[0];
                    }
                }

                ((Core.COMETH_Data_VMC_Simple_Flux)res).Cvent = new double[Cadenceur.Duree_Simul.Valeur];
                // Cvent gets one slot per simulated step (Cadenceur.Duree_Simul.Valeur). The
                // typology's IndVentZone goes through Convert_Double, and each value is later cast
                // back to int as an index.
                var typoZone = Convert_Double(aTypologie_Base.IndVentZone);
                // Fills only as many slots as IndVentZone has entries, so IndVentZone must not be
                // longer than Cvent. Each index must be 0 or 1. Example: indices 0, 1, 1 in a
                // non-residential building give Cvent = unoccupied, occupied, occupied power.
                for (uint i = 0; i < aTypologie_Base.IndVentZone.Length; i++)
                {
                    ((Core.COMETH_Data_VMC_Simple_Flux)res).Cvent[i] = ventilationPressure[(int)typoZone[i]];
                }


                // Rafnoc data live on the base result type, and every branch copies them the same
                // way at its end.
                res.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                // Array.CopyTo writes into the result's existing arrays starting at position 0. It
                // throws if the destination is shorter than the source.
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(res.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(res.Param_Rafnoc_MiSaison, 0);
                res.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                res.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
            }
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
            {
                // With both pre-heating and pre-cooling on, T_ex_prechaud must be strictly below
                // T_ex_prefroid. 12 and 10 throw, 10 and 10 throw, 8 and 10 pass. Th_DB and Th_DC
                // skip the test because pre-cooling is forced off in those modes.
                if (a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.T_ex_prechaud >= a_RT_Data_Ven_Meca.T_ex_prefroid
                    && a_Mode != E_Mode_de_calcul.Th_DB && a_Mode != E_Mode_de_calcul.Th_DC)
                {
                    throw new InputDataException("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", a_RT_Data_Ven_Meca, "T_ex_prefroid & T_ex_prechaud");
                }
                // The double-flux branch copies fields, derives exchanger efficiency and fan
                // powers, then spreads the emitter flag across its mouths.
                res = new Core.COMETH_Data_VMC_Double_Flux();
                ((Core.COMETH_Data_VMC_Double_Flux)res).Index = a_RT_Data_Ven_Meca.Index;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Name = a_RT_Data_Ven_Meca.Name;
                // Efficiency factor per certificate class. Certificat_Efficacite_Echangeur, cast
                // to int, picks 0.8, 0.9 or 1, so its values must lie in 0 to 2. Example: Epsilon
                // 0.9 with factor 0.9 gives 0.81.
                double[] epsilon_classe_table = new double[] { 0.8, 0.9, 1 };
                ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon = a_RT_Data_Ven_Meca.Epsilon * epsilon_classe_table[(int)(a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur)];
                // if no certification then epsilon_echangeur = 0.5 maxi
                if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
                {
                    // A declared efficiency is capped at 0.5 after the class factor: 0.81 becomes
                    // 0.5, while 0.4 stays 0.4.
                    double epsilon_echangeur_LIM = 0.5;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon = Math.Min(((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon, epsilon_echangeur_LIM);
                }
                // Sensitivity studies raise or lower the result by 15 %: 0.81 becomes 0.9315 or
                // 0.6885. Other study types leave it unchanged.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon = ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon * 1.15;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon = ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon * 0.85;
                }
                // Caps the result at 1, which the 1.15 factor can exceed: 0.9 × 1.15 = 1.035
                // becomes 1. No lower bound is applied.
                if (((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon > 1) // au cas où...
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Epsilon = 1;
                }
                ((Core.COMETH_Data_VMC_Double_Flux)res).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_VMC_Double_Flux)res).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                ((Core.COMETH_Data_VMC_Double_Flux)res).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                ((Core.COMETH_Data_VMC_Double_Flux)res).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                ((Core.COMETH_Data_VMC_Double_Flux)res).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pch = a_RT_Data_Ven_Meca.Pch;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pfr = a_RT_Data_Ven_Meca.Pfr;
                // Same Pch/Pfr rule as the simple-flux branch, applied only when both the
                // hydraulic well id and Type_eff_echangeur are positive.
                if (((Core.COMETH_Data_VMC_Double_Flux)res).Id_Puits_Hydraulique > 0 && ((Core.COMETH_Data_VMC_Double_Flux)res).Type_eff_echangeur > 0)
                {
                    if (((Core.COMETH_Data_VMC_Double_Flux)res).Pch == 0 || ((Core.COMETH_Data_VMC_Double_Flux)res).Pfr == 0)
                    {
                        throw new InputDataException("Ventilation_mecanique double-flux reliée à un puits hydraulique: les puissances d'échangeur eau/air, Pch et Pfr, doivent être non nulles !", a_RT_Data_Ven_Meca);
                    }
                }
                ((Core.COMETH_Data_VMC_Double_Flux)res).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                ((Core.COMETH_Data_VMC_Double_Flux)res).UA = a_RT_Data_Ven_Meca.UA;
                // With Is_Antigel Oui, T_sec_h_rep_LIM comes from the regulation status: fixed
                // defaults of 5, −5 or 0, or the entered value for ValeurConnue. Any other status
                // leaves the field as the new object holds it. With Is_Antigel Non, the value is
                // 5.
                if (a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui)
                {
                    switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                    {
                        case RT_Statut_Regulation_Antigel.DefautHabitation:
                            ((Core.COMETH_Data_VMC_Double_Flux)res).T_sec_h_rep_LIM = 5;
                            break;
                        case RT_Statut_Regulation_Antigel.DefautRotatif:
                            ((Core.COMETH_Data_VMC_Double_Flux)res).T_sec_h_rep_LIM = -5;
                            break;
                        case RT_Statut_Regulation_Antigel.DefautNonRotatif:
                            ((Core.COMETH_Data_VMC_Double_Flux)res).T_sec_h_rep_LIM = 0;
                            break;
                        case RT_Statut_Regulation_Antigel.ValeurConnue:
                            ((Core.COMETH_Data_VMC_Double_Flux)res).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                            break;
                        // An unlisted status assigns nothing, so the result keeps the field's
                        // initial value.
                        default:
                            break;
                    }
                }
                else
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_sec_h_rep_LIM = 5;
                }

                //Données de l'humidificateur
                ((Core.COMETH_Data_VMC_Double_Flux)res).Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;

                //Données de ventilation <-- Section ESV 2020
                if (!(aTypologie_Base is Typologie_Residentiel))
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                }
                else
                {
                    // Section ESV 2020 si basse pression
                    double h_tot = 168;
                    double[] h_pointe_table = new double[] { 14, 7 };
                    // Residential peak-hour count, computed as in the simple-flux branch: the
                    // largest table value over all mouths, with the first mouth read directly, so
                    // the list must not be empty. The powers below use the 168-hour weighting and
                    // copy one value into both the occupied and unoccupied fields.
                    double h_pointe_table_maison = h_pointe_table[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                    foreach (RT_Data_Bouche_Conduit BC in aBouche_Conduit_Collection)
                    {
                        // Example: one mouth of type 0 among type-1 mouths is enough to give 14
                        // peak hours for the whole unit.
                        h_pointe_table_maison = Math.Max(h_pointe_table[(int)BC.Type_Regul_Res], h_pointe_table_maison);
                    }
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * h_pointe_table_maison + a_RT_Data_Ven_Meca.Pvent_base_rep * (h_tot - h_pointe_table_maison)) / h_tot;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventocc_rep = ((Core.COMETH_Data_VMC_Double_Flux)res).Pventinocc_rep;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * h_pointe_table_maison + a_RT_Data_Ven_Meca.Pvent_base_souf * (h_tot - h_pointe_table_maison)) / h_tot;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Pventocc_souf = ((Core.COMETH_Data_VMC_Double_Flux)res).Pventinocc_souf;

                }
                ((Core.COMETH_Data_VMC_Double_Flux)res).T_ENF = a_RT_Data_Ven_Meca.T_ENF;

                ((Core.COMETH_Data_VMC_Double_Flux)res).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_VMC_Double_Flux)res).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Is_Prechaud = a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui;
                // Th_DB and Th_DC switch pre-cooling off whatever the input says. The same test
                // decides below whether T_cons_prefroid, T_ex_prefroid and Theta_dim_fr take the
                // inputs or the fixed values 100, 0 and 0. The Theta_*_pre* copies keep the raw
                // inputs regardless of the flags, and pre-heating off likewise gives
                // T_cons_prechaud −100 and T_ex_prechaud 0.
                if (a_Mode == E_Mode_de_calcul.Th_DB || a_Mode == E_Mode_de_calcul.Th_DC)
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Is_Prefroid = false;
                }
                else
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Is_Prefroid = a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui;
                }

                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Is_Antigel = a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Is_ChaudHR = a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
                ((Core.COMETH_Data_VMC_Double_Flux)res).Statut_Regulation_Antigel = a_RT_Data_Ven_Meca.Statut_Regulation_Antigel;
                //Données du préchauffage
                if (a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui)
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                }
                else
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_cons_prechaud = -100;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_ex_prechaud = 0;
                }

                //Données du préfroidissement
                if (a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui && (a_Mode != E_Mode_de_calcul.Th_DB && a_Mode != E_Mode_de_calcul.Th_DC))
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                }
                else
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_cons_prefroid = 100;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).T_ex_prefroid = 0;
                    ((Core.COMETH_Data_VMC_Double_Flux)res).Theta_dim_fr = 0;
                }
                // W_cons carries the input value only when Is_ChaudHR is Oui; otherwise it is set
                // to zero.
                if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui)
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).W_cons = a_RT_Data_Ven_Meca.W_cons;
                }
                else
                {
                    ((Core.COMETH_Data_VMC_Double_Flux)res).W_cons = 0;
                }

                ((Core.COMETH_Data_VMC_Double_Flux)res).Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;

                #region "Rafnoc"
                // prercalcul Pour savoir s'il y a un emetteur dans le batiment, 
                // if Emetteur dans l'une bouches ==> pour les autres met a true car tout de meme le rafnoc traitera ces autres bouches
                // // Autoasservissement = traitement de tout le batiment

                var isEmetteurInOneDuctMouthPresent = false;
                // First pass: stops at the first mouth whose engine-side object already has an
                // emitter.
                foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                {
                    // Every input mouth's Index must resolve in the shared collection, otherwise
                    // the property read that follows has no object to read.
                    var bouche_conduit_cometh = all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index);
                    if (bouche_conduit_cometh.Have_Emetteur)
                    {
                        isEmetteurInOneDuctMouthPresent = true;
                        break;
                    }
                }
                // If any mouth of this unit has an emitter, every mouth listed with it is marked,
                // which changes the shared collection for later readers. If none has one, nothing
                // is written.
                if (isEmetteurInOneDuctMouthPresent)
                {
                    foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                    {
                        all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index).Have_Emetteur = true;
                    }
                }
                // FIN prercalcul Pour savoir s'il y a un emetteur dans le batiment, 

                res.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                // Same Rafnoc copy as at the end of the simple-flux branch; the destination arrays
                // must be at least as long as the inputs.
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(res.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(res.Param_Rafnoc_MiSaison, 0);
                res.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                res.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

                #endregion

            }

            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC || a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV)
            {
                // Same pre-heat/pre-cool order rule as double flux, but only CTA_DAC is tested;
                // CTA_DAC_TV passes through unchecked.
                if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC && a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.T_ex_prechaud >= a_RT_Data_Ven_Meca.T_ex_prefroid
                    && a_Mode != E_Mode_de_calcul.Th_DB && a_Mode != E_Mode_de_calcul.Th_DC)
                {
                    throw new InputDataException("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", a_RT_Data_Ven_Meca, "T_ex_prefroid & T_ex_prechaud");
                }
                // Both CTA_DAC and CTA_DAC_TV produce this result class. They stay distinguishable
                // only through Type_Ventilation_Mecanique, which is set after the branches.
                res = new Core.COMETH_Data_Centrale_Double_Flux_DAC();

                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Index = a_RT_Data_Ven_Meca.Index;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Name = a_RT_Data_Ven_Meca.Name;
                // Same efficiency derivation as double flux: class factor, 0.5 cap for a declared
                // value, ±15 % for sensitivity studies, and a ceiling of 1.
                double[] epsilon_classe_table = new double[] { 0.8, 0.9, 1 };
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon = a_RT_Data_Ven_Meca.Epsilon * epsilon_classe_table[(int)(a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur)];
                // if no certification then epsilon_echangeur = 0.5 maxi
                if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
                {
                    double epsilon_echangeur_LIM = 0.5;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon = Math.Min(((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon, epsilon_echangeur_LIM);
                }
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon = ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon * 1.15;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon = ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon * 0.85;
                }
                if (((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon > 1) // au cas où...
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Epsilon = 1;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pch = a_RT_Data_Ven_Meca.Pch;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pfr = a_RT_Data_Ven_Meca.Pfr;
                // Same Pch/Pfr rule, with a CTA DAC message.
                if (((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Id_Puits_Hydraulique > 0 && ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_eff_echangeur > 0)
                {
                    if (((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pch == 0 || ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pfr == 0)
                    {
                        throw new InputDataException("Ventilation_mecanique de type CTA DAC reliée à un puits hydraulique: les puissances d'échangeur eau/air, Pch et Pfr, doivent être non nulles !", a_RT_Data_Ven_Meca);
                    }
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_CTA_DAC = a_RT_Data_Ven_Meca.Type_CTA_DAC;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_Regulation = a_RT_Data_Ven_Meca.Type_Regulation;
                // The fresh-air regulation set-points must satisfy T_ENC < T_ENF. Equal values
                // such as 20 and 20 are rejected as well. The test applies to both DAC kinds.
                if (a_RT_Data_Ven_Meca.T_ENC >= a_RT_Data_Ven_Meca.T_ENF)
                {
                    throw new InputDataException("CTA DAC: les températures de consigne de la régulation du taux d'air neuf, T_ENC et T_ENF, doivent être définies telles que T_ENC < T_ENF.", a_RT_Data_Ven_Meca, "T_ENF;T_ENC");
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ENF = a_RT_Data_Ven_Meca.T_ENF;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).UA = a_RT_Data_Ven_Meca.UA;
                // Same frost-protection limit table as double flux: 5, −5, 0 or the entered value,
                // and 5 when Is_Antigel is Non.
                if (a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui)
                {
                    switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                    {
                        case RT_Statut_Regulation_Antigel.DefautHabitation:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_sec_h_rep_LIM = 5;
                            break;
                        case RT_Statut_Regulation_Antigel.DefautRotatif:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_sec_h_rep_LIM = -5;
                            break;
                        case RT_Statut_Regulation_Antigel.DefautNonRotatif:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_sec_h_rep_LIM = 0;
                            break;
                        case RT_Statut_Regulation_Antigel.ValeurConnue:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                            break;
                        default:
                            break;
                    }
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_sec_h_rep_LIM = 5;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_Prechaud = a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui;
                // Pre-cooling is forced off in Th_DB and Th_DC. As in double flux, the pre-cooling
                // and pre-heating set-points further down are replaced by fixed values when the
                // function is off, and the Theta_* copies keep the raw inputs.
                if (a_Mode == E_Mode_de_calcul.Th_DB || a_Mode == E_Mode_de_calcul.Th_DC)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_Prefroid = false;
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_Prefroid = a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui;
                }

                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_Antigel = a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Is_ChaudHR = a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Statut_Regulation_Antigel = a_RT_Data_Ven_Meca.Statut_Regulation_Antigel;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).W_cons = a_RT_Data_Ven_Meca.W_cons;
                //Données de prechauffage

                if (a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_cons_prechaud = -100;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ex_prechaud = 0;
                }

                //Données du préfroidissement
                if (a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui && (a_Mode != E_Mode_de_calcul.Th_DB && a_Mode != E_Mode_de_calcul.Th_DC))
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_cons_prefroid = 100;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).T_ex_prefroid = 0;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_dim_fr = 0;
                }
                // Reassigns W_cons after the raw copy above: the input survives only when
                // Is_ChaudHR is Oui, otherwise it becomes 0.
                if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).W_cons = a_RT_Data_Ven_Meca.W_cons;
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).W_cons = 0;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;

                // Non-residential units copy the zone-neutral and active-mode fan powers per
                // occupation state. The residential branch derives the peak-hour count from the
                // mouths and reads the first one directly, so the list must not be empty.
                if (!(aTypologie_Base is Typologie_Residentiel))
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_rep_ZN_occ = a_RT_Data_Ven_Meca.Pvent_rep_ZN_occ;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_rep_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_rep_ZN_inocc;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_rep_CH = a_RT_Data_Ven_Meca.Pvent_rep_CH;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_souf_ZN_occ = a_RT_Data_Ven_Meca.Pvent_souf_ZN_occ;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_souf_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_souf_ZN_inocc;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAC)res).Pvent_souf_CH = a_RT_Data_Ven_Meca.Pvent_souf_CH;
                }
                else
                {
                    double[] h_pointe_table = new double[] { 14, 7 };
                    double h_pointe_table_maison = h_pointe_table[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                    foreach (RT_Data_Bouche_Conduit BC in aBouche_Conduit_Collection)
                    {
                        // Same maximum over the mouths as in the other branches: any mouth of type
                        // 0 yields 14.
                        h_pointe_table_maison = Math.Max(h_pointe_table[(int)BC.Type_Regul_Res], h_pointe_table_maison);
                    }
                }

                // recuperation les débits de base soufflage et reprise
                foreach (RT_Data_Bouche_Conduit Elem in aBouche_Conduit_Collection)
                {
                    // Checks every mouth using its input flows; the engine-side object is used
                    // only to tell whether it extracts or supplies.
                    Core.COMETH_Data_Bouche_Conduit bc = all_Bouche_Conduit_Collection.GetElementAtIndex(Elem.Index);
                    // Extraction mouths need both Qv_rep_CH and Qv_rep_ZN_occ nonzero; either one
                    // at exactly 0 throws and names that field.
                    if (bc is Core.COMETH_Data_Bouche_Conduit_Repris repris)
                    {
                        if (Elem.Qv_rep_CH == 0)
                        {
                            throw new InputDataException("Le débit de reprise en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", Elem, nameof(Elem.Qv_rep_CH));
                        }
                        if (Elem.Qv_rep_ZN_occ == 0)
                        {
                            throw new InputDataException("Le débit de reprise extrait par la centrale à l'extérieur en occupation ne peut pas être nul", Elem, nameof(Elem.Qv_rep_ZN_occ));
                        }
                    }
                    // Supply mouths need both Qv_souf_CH and Qv_souf_ZN_occ nonzero; the existing
                    // note explains why this holds even when Rafnoc can blow nothing.
                    if (bc is Core.COMETH_Data_Bouche_Conduit_Soufflage soufflage)
                    {
                        //raf peut ejecter 0 m3/h mais debit hygienique toujouirs soit occupe soit inocc

                        if (Elem.Qv_souf_CH == 0)
                        {
                            throw new InputDataException("Le débit de soufflage en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", Elem, nameof(Elem.Qv_souf_CH));
                        }
                        if (Elem.Qv_souf_ZN_occ == 0)
                        {
                            throw new InputDataException("Le débit de soufflage en zone neutre en occupation ne peut pas être nul, il correpsond au moins au débit d'hygiène en occupation", Elem, nameof(Elem.Qv_souf_ZN_occ));
                        }
                    }
                }


                #region "Rafnoc"
                // prercalcul Pour savoir s'il y a un emetteur dans le batiment, 
                // if Emetteur dans l'une bouches ==> pour les autres met a true car tout de meme le rafnoc traitera ces autres bouches
                // // Autoasservissement = traitement de tout le batiment

                bool isEmetteurInOneDuctMouthPresent = false;
                // facon de determiner toutes les bouches relié a la meca
                foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                {
                    // Same emitter pre-pass as double flux: stop at the first mouth with an
                    // emitter, then mark every mouth of this unit.
                    var bouche_conduit_cometh = all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index);
                    if (bouche_conduit_cometh.Have_Emetteur)
                    {
                        isEmetteurInOneDuctMouthPresent = true;
                        break;
                    }
                }
                if (isEmetteurInOneDuctMouthPresent)
                {
                    foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                    {
                        all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index).Have_Emetteur = true;
                    }
                }
                // FIN prercalcul Pour savoir s'il y a un emetteur dans le batiment, 


                res.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                // Rafnoc copy into the base result, with the same array-length requirement.
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(res.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(res.Param_Rafnoc_MiSaison, 0);
                res.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                res.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

                #endregion

            }
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
            {
                // The variable-flow branch has no pre-heat/pre-cool order check and copies the
                // pre-heating and pre-cooling set-points as entered, with no fixed-value
                // replacement.
                res = new Core.COMETH_Data_Centrale_Double_Flux_DAV();
                // Divisor for the two Q_souf_cond_max flows further down: an input of 7200 gives
                // 2.0.
                double durationInSeconds = 3600; // duration in seconds
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Index = a_RT_Data_Ven_Meca.Index;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Name = a_RT_Data_Ven_Meca.Name;
                // Same efficiency derivation: class factor, 0.5 cap for a declared value, ±15 %
                // for sensitivity studies, and a ceiling of 1.
                double[] epsilon_classe_table = new double[] { 0.8, 0.9, 1 };
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon = a_RT_Data_Ven_Meca.Epsilon * epsilon_classe_table[(int)(a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur)];
                // if no certification then epsilon_echangeur = 0.5 maxi
                if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
                {
                    double epsilon_echangeur_LIM = 0.5;
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon = Math.Min(((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon, epsilon_echangeur_LIM);
                }
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon = ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon * 1.15;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon = ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon * 0.85;
                }
                if (((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon > 1) // au cas où...
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Epsilon = 1;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pch = a_RT_Data_Ven_Meca.Pch;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pfr = a_RT_Data_Ven_Meca.Pfr;
                // Same Pch/Pfr rule, with a CTA DAV message.
                if (((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Id_Puits_Hydraulique > 0 && ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_eff_echangeur > 0)
                {
                    if (((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pch == 0 || ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pfr == 0)
                    {
                        throw new InputDataException("Ventilation_mecanique de type CTA DAV reliée à un puits hydraulique: les puissances d'échangeur eau/air, Pch et Pfr, doivent être non nulles !", a_RT_Data_Ven_Meca);
                    }
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Regulation = a_RT_Data_Ven_Meca.Type_Regulation;
                // Same set-point rule T_ENC < T_ENF as the constant-flow branch; equality throws.
                if (a_RT_Data_Ven_Meca.T_ENC >= a_RT_Data_Ven_Meca.T_ENF)
                {
                    throw new InputDataException("CTA DAV: les températures de consigne de la régulation du taux d'air neuf, T_ENC et T_ENF, doivent être définies telles que T_ENC < T_ENF.", a_RT_Data_Ven_Meca, "T_ENF;T_ENC");
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ENF = a_RT_Data_Ven_Meca.T_ENF;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).UA = a_RT_Data_Ven_Meca.UA;
                // Same frost-protection limit table: 5, −5, 0 or the entered value, and 5 when
                // Is_Antigel is Non.
                if (a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui)
                {
                    switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                    {
                        case RT_Statut_Regulation_Antigel.DefautHabitation:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_sec_h_rep_LIM = 5;
                            break;
                        case RT_Statut_Regulation_Antigel.DefautRotatif:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_sec_h_rep_LIM = -5;
                            break;
                        case RT_Statut_Regulation_Antigel.DefautNonRotatif:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_sec_h_rep_LIM = 0;
                            break;
                        case RT_Statut_Regulation_Antigel.ValeurConnue:
                            ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                            break;
                        default:
                            break;
                    }
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_sec_h_rep_LIM = 5;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;

                // W_cons keeps the input value only when Is_ChaudHR is Oui.
                if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).W_cons = a_RT_Data_Ven_Meca.W_cons;
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).W_cons = 0;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ext_T_AN = a_RT_Data_Ven_Meca.T_ext_T_AN;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_extref = a_RT_Data_Ven_Meca.T_extref;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_rep_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_rep_ZN_inocc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_rep_ZN_occ = a_RT_Data_Ven_Meca.Pvent_rep_ZN_occ;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_rep_CH = a_RT_Data_Ven_Meca.Pvent_rep_CH;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_souf_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_souf_ZN_inocc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_souf_ZN_occ = a_RT_Data_Ven_Meca.Pvent_souf_ZN_occ;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_souf_CH = a_RT_Data_Ven_Meca.Pvent_souf_CH;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Q_souf_cond_max_occ = a_RT_Data_Ven_Meca.Q_souf_cond_max_occ / durationInSeconds;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Q_souf_cond_max_inocc = a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc / durationInSeconds;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Ventilateur = a_RT_Data_Ven_Meca.Type_Ventilateur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ENF = a_RT_Data_Ven_Meca.T_ENF;

                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                // With frost protection on and ValeurConnue, assigns the entered T_sec_h_rep_LIM
                // again, the same value the switch above already set.
                if (a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.Statut_Regulation_Antigel == RT_Statut_Regulation_Antigel.ValeurConnue)
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_Prechaud = a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui;
                if (a_Mode == E_Mode_de_calcul.Th_DB || a_Mode == E_Mode_de_calcul.Th_DC)
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_Prefroid = false;
                }
                else
                {
                    ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_Prefroid = a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui;
                }
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_Antigel = a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Is_ChaudHR = a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Statut_Regulation_Antigel = a_RT_Data_Ven_Meca.Statut_Regulation_Antigel;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_souf_nom_chaud = a_RT_Data_Ven_Meca.Theta_souf_nom_chaud;// dans data est pour la forme dm3/(s.W)
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_souf_nom_froid = a_RT_Data_Ven_Meca.Theta_souf_nom_froid;   // dans data est pour la forme dm3/(s.W)
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;

                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;  // sera multiplie par 1.8 dans le theorique
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;  // sera multiplie par 2.7 dans le theorique
                ((Core.COMETH_Data_Centrale_Double_Flux_DAV)res).Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;

                // A single pass validates every mouth and records whether any has an emitter.
                // Because there is no break, all mouths are validated even after an emitter is
                // found.
                bool isEmetteurInOneDuctMouthPresent = false;
                foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                {
                    Core.COMETH_Data_Bouche_Conduit bc = all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index);
                    if (bc is Core.COMETH_Data_Bouche_Conduit_Repris)
                    {
                        // Extraction mouths must have nonzero Qv_rep_CH and Qv_rep_ZN_occ, read
                        // from the input mouth; the exception names the failing field.
                        if (bouche_conduit.Qv_rep_CH == 0)
                        {
                            throw new InputDataException("Le débit de reprise en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", bouche_conduit, nameof(bouche_conduit.Qv_rep_CH));
                        }
                        if (bouche_conduit.Qv_rep_ZN_occ == 0)
                        {
                            throw new InputDataException("Le débit de reprise extrait par la centrale à l'extérieur en occupation ne peut pas être nul", bouche_conduit, nameof(bouche_conduit.Qv_rep_ZN_occ));
                        }
                    }
                    if (bc is Core.COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        // Supply mouths must have nonzero Qv_souf_CH and Qv_souf_ZN_occ.
                        if (bouche_conduit.Qv_souf_CH == 0)
                        {
                            throw new InputDataException("Le débit de soufflage en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", bouche_conduit, nameof(bouche_conduit.Qv_souf_CH));
                        }
                        if (bouche_conduit.Qv_souf_ZN_occ == 0)
                        {
                            throw new InputDataException("Le débit de soufflage en zone neutre en occupation ne peut pas être nul, il correpsond au moins au débit d'hygiène en occupation", bouche_conduit, nameof(bouche_conduit.Qv_souf_ZN_occ));
                        }
                    }
                    // Any mouth type can carry an emitter; the flag is only raised here, never
                    // cleared.
                    if (bc.Have_Emetteur)
                    {
                        isEmetteurInOneDuctMouthPresent = true;
                    }
                }

                // Spreads the emitter flag to every mouth of this unit in the shared collection.
                if (isEmetteurInOneDuctMouthPresent)
                {
                    foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                    {
                        all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index).Have_Emetteur = true;
                    }
                }

                // Only for units with a Rafnoc function: sums the mouths' Rafnoc flows separately
                // for extraction and supply.
                if (a_RT_Data_Ven_Meca.Is_Rafnoc != RT_Type_Rafnoc.Pas_de_Fonction_Rafnoc)
                {
                    // recuperation les débits max soufflage et reprise
                    double Qrep_Rafnoc_consommation = 0;
                    double Qsouf_Rafnoc_consommation = 0;
                    foreach (RT_Data_Bouche_Conduit Elem in aBouche_Conduit_Collection)
                    {
                        // Only mouths whose Id_Systeme_Mecanique equals this unit's Index count,
                        // even when other mouths appear in aBouche_Conduit_Collection.
                        if (Elem.Id_Systeme_Mecanique == a_RT_Data_Ven_Meca.Index)
                        {
                            Core.COMETH_Data_Bouche_Conduit bc = all_Bouche_Conduit_Collection.GetElementAtIndex(Elem.Index);
                            if (bc is Core.COMETH_Data_Bouche_Conduit_Repris)
                            {
                                // Adds the engine-side Qrep_rafnoc of each matching extraction
                                // mouth; supply mouths feed the other total through Qsouf_rafnoc.
                                Qrep_Rafnoc_consommation = Qrep_Rafnoc_consommation + ((Core.COMETH_Data_Bouche_Conduit_Repris)bc).Qrep_rafnoc;
                            }
                            else if (bc is Core.COMETH_Data_Bouche_Conduit_Soufflage)
                            {
                                Qsouf_Rafnoc_consommation = Qsouf_Rafnoc_consommation + ((Core.COMETH_Data_Bouche_Conduit_Soufflage)bc).Qsouf_rafnoc;
                            }
                        }
                    }
                    // Makes the extraction total positive: a sum of −120 becomes 120.
                    Qrep_Rafnoc_consommation = Math.Abs(Qrep_Rafnoc_consommation);
                }

                // Rafnoc copy into the base result, as in the other branches.
                res.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(res.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(res.Param_Rafnoc_MiSaison, 0);
                res.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                res.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
            }

            // Set after the branches, so the result records the input type, which also separates
            // CTA_DAC from CTA_DAC_TV.
            res.Type_Ventilation_Mecanique = a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique;

            // Final check for double-flux VMC: a fan with nonzero power in an occupation state
            // needs some flow in that state.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
            {
                var qvSouf = 0.0;
                var qvSoufInocc = 0.0;
                var qvRep = 0.0;
                var qvRepInocc = 0.0;

                // Flows are read from the engine-side mouths, so those values must already be
                // filled in when this method runs. Supply and extraction mouths each add to their
                // own pair of totals.
                foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                {
                    var bouche_conduit_cometh = all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index);
                    if (bouche_conduit_cometh is Core.COMETH_Data_Bouche_Conduit_Soufflage conduitSouf)
                    {
                        qvSouf += conduitSouf.Qv_souf_dep_occ;
                        qvSoufInocc += conduitSouf.Qv_souf_dep_inocc;
                    }
                    if (bouche_conduit_cometh is Core.COMETH_Data_Bouche_Conduit_Repris conduitRep)
                    {
                        qvRep += conduitRep.Qv_rep_dep_occ;
                        qvRepInocc += conduitRep.Qv_rep_dep_inocc;
                    }
                }

                // Example: Pvent_souf_occ 50 with every supply mouth at Qv_souf_dep_occ 0 throws.
                // Pvent_souf_occ 0 skips the check even with zero flow.
                if (a_RT_Data_Ven_Meca.Pvent_souf_occ != 0 && qvSouf == 0.0)
                {
                    throw new InputDataException($"Centrale double-flux: la somme des débits de soufflage en occupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en occupation");
                }
                // Same rule for supply while unoccupied, using Qv_souf_dep_inocc.
                if (a_RT_Data_Ven_Meca.Pvent_souf_inocc != 0 && qvSoufInocc == 0.0)
                {
                    throw new InputDataException($"Centrale double-flux: la somme des débits de soufflage en inoccupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en inoccupation");
                }
                // Extraction while occupied: nonzero Pvent_rep_occ requires a nonzero sum of
                // Qv_rep_dep_occ.
                if (a_RT_Data_Ven_Meca.Pvent_rep_occ != 0 && qvRep == 0.0)
                {
                    throw new InputDataException($"Centrale double-flux: la somme des débits de reprise en occupation est nulle alors que la puissance de ventilateur de reprise est non-nulle en occupation");
                }
                // Extraction while unoccupied, using Qv_rep_dep_inocc.
                if (a_RT_Data_Ven_Meca.Pvent_rep_inocc != 0 && qvRepInocc == 0.0)
                {
                    throw new InputDataException($"Centrale double-flux: la somme des débits de reprise en inoccupation est nulle alors que la puissance de ventilateur de reprise est non-nulle en inoccupation");
                }
            }

            // Same kind of check for all three air-handling types, over active-mode and
            // neutral-zone flows, per direction and occupation state.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC || a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC_TV || a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
            {
                var qvSouf = 0.0;
                var qvSoufZNInocc = 0.0;
                var qvSoufZNOcc = 0.0;
                var qvRep = 0.0;
                var qvRepZNInocc = 0.0;
                var qvRepZNOcc = 0.0;

                // Each mouth adds its engine-side active-mode (CH) and neutral-zone (ZN) flows to
                // the totals for its own type.
                foreach (RT_Data_Bouche_Conduit bouche_conduit in aBouche_Conduit_Collection)
                {
                    var bouche_conduit_cometh = all_Bouche_Conduit_Collection.GetElementAtIndex(bouche_conduit.Index);
                    if (bouche_conduit_cometh is Core.COMETH_Data_Bouche_Conduit_Soufflage conduitSouf)
                    {
                        qvSouf += conduitSouf.Qv_souf_CH_dep;
                        qvSoufZNInocc += conduitSouf.Qv_souf_ZN_dep_inocc;
                        qvSoufZNOcc += conduitSouf.Qv_souf_ZN_dep_occ;
                    }
                    if (bouche_conduit_cometh is Core.COMETH_Data_Bouche_Conduit_Repris conduitRep)
                    {
                        qvRep += conduitRep.Qv_rep_CH_dep;
                        qvRepZNInocc += conduitRep.Qv_rep_ZN_dep_inocc;
                        qvRepZNOcc += conduitRep.Qv_rep_ZN_dep_occ;
                    }
                }

                // Nonzero Pvent_souf_CH with zero total supply flow in active mode throws.
                if (a_RT_Data_Ven_Meca.Pvent_souf_CH != 0 && qvSouf == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de soufflage en mode actif est nulle alors que la puissance de ventilateur de soufflage est non-nulle");
                }
                // Neutral-zone supply while unoccupied: nonzero Pvent_souf_ZN_inocc needs some
                // Qv_souf_ZN_dep_inocc.
                if (a_RT_Data_Ven_Meca.Pvent_souf_ZN_inocc != 0 && qvSoufZNInocc == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de soufflage en zone neutre en inoccupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle");
                }
                // Neutral-zone supply while occupied, checked against Pvent_souf_ZN_occ.
                if (a_RT_Data_Ven_Meca.Pvent_souf_ZN_occ != 0 && qvSoufZNOcc == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de soufflage en zone neutre en occupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle");
                }
                // Active-mode extraction: nonzero Pvent_rep_CH needs some Qv_rep_CH_dep.
                if (a_RT_Data_Ven_Meca.Pvent_rep_CH != 0 && qvRep == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de reprise en mode actif est nulle alors que la puissance de ventilateur de reprise est non-nulle");
                }
                // Neutral-zone extraction while unoccupied.
                if (a_RT_Data_Ven_Meca.Pvent_rep_ZN_inocc != 0 && qvRepZNInocc == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de reprise en zone neutre en inoccupation est nulle alors que la puissance de ventilateur de reprise est non-nulle");
                }
                // Neutral-zone extraction while occupied.
                if (a_RT_Data_Ven_Meca.Pvent_rep_ZN_occ != 0 && qvRepZNOcc == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de reprise en zone neutre en occupation est nulle alors que la puissance de ventilateur de reprise est non-nulle");
                }
                // Unlike the six checks above, this one ignores fan power. Every air-handling unit
                // needs some occupied neutral-zone supply flow, which means at least one supply
                // mouth with a nonzero value.
                if (qvSoufZNOcc == 0.0)
                {
                    throw new InputDataException($"CTA: la somme des débits de soufflage en zone neutre en occupation correspond au débit d'hygiène, elle ne peut pas être nulle.");
                }
            }

            // Returns the populated result; the shared mouth collection may have been modified
            // along the way.
            return res;
        }
    }
}
