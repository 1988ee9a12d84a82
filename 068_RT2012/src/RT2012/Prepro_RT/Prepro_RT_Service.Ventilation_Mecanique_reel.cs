/*
 * Converts one mechanical-ventilation input record into the simulation-side ventilation object,
 * picking one of four output types: simple-flow VMC, double-flow VMC, CTA DAC or CTA DAV. Each
 * branch copies the shared identifiers, checks the inputs, and derives fan powers and exchanger
 * efficiency from the building typology, the calculation mode and the sensitivity-study type. The
 * bouches linked to this system are read through their index in all_Bouche_Conduit_Collection.
 * Some branches also write back to those shared bouche objects: a low-pressure leak-flow
 * correction, and the flag that spreads an emitter to every bouche. After the branch, double-flow
 * VMC and DAC systems get one last consistency check of supply flows against supply fan power.
 */
using System;
using System.Collections.Generic;
using STD = System.Math;
using RT2012;
using RT2012.Entree;
using RT2012.Entree.Ven;
using RT2012.Typologie;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;
using COMETH.Moteur;
using COMETH.Data;
using COMETH.Data.Entree;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using System.Linq;
using System.Xml.Linq;
using System.ComponentModel.Composition;


namespace RT2012.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH_Objet
    {
        /// <summary>
        /// aBouche_Conduit_Collection holds only the input bouches attached to this system.
        /// all_Bouche_Conduit_Collection holds the converted bouches for the whole run, reached by
        /// each input bouche's Index. That second collection is read and, in some branches, changed
        /// in place. Returns the built object, or null when Type_Ventilation_Mecanique matches none
        /// of the four handled types.
        /// </summary>
        COMETH_Data_Ventilation_Mecanique Convert_Data_Ventilation_Mecanique_reel(RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            // Stays null unless one of the four type tests below matches. The final
            // double-flux/DAC check only reads the input record and the bouches, so a null can
            // reach the caller.
            COMETH_Data_Ventilation_Mecanique VMeca = null;
            // Simple-flow branch: a single fan, whose power is reduced to a per-time-step array
            // Cvent instead of separate occupied and unoccupied fields.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Simple_Flux)
            {
                // Every property set in this branch goes through a cast, because VMeca is typed as
                // the common base class.
                VMeca = new COMETH_Data_VMC_Simple_Flux();
                #region Indexes
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Index = a_RT_Data_Ven_Meca.Index;
                #endregion
                #region Noms
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Name = a_RT_Data_Ven_Meca.Name;
                #endregion
                #region Indexes
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                #endregion
                #region Puits climatique
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                #endregion
                #region Puits hydraulique
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Detail_Echangeur_PH = a_RT_Data_Ven_Meca.Detail_Echangeur_PH;
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Efficacite_PH = a_RT_Data_Ven_Meca.Efficacite_PH;
                ((COMETH_Data_VMC_Simple_Flux)VMeca).UA_echPH = a_RT_Data_Ven_Meca.UA_echPH;
                #endregion
                #region Debit de ventilation en occupation en inoccupation
                // Index 0 holds the unoccupied fan power and index 1 the occupied one. IndVentZone
                // below picks between them at each time step. If no case below assigns them, both
                // stay 0.
                double[] tabDebit = new double[2];
                // Non-residential buildings take the fixed occupied and unoccupied powers entered
                // for the fan. Residential buildings compute a time-weighted average power
                // instead.
                if (!(aTypologie_Base is Typologie_Residentiel))
                {
                    // At least one bouche is required, because the first bouche alone decides
                    // which fan-power pair is used.
                    if (aBouche_Conduit_Collection.Count == 0) throw new InputDataException("Un système de ventilation simple flux doit être connecté au minimum à une une bouche conduit");
                    // Only the first connected bouche is examined. Its converted type, extract
                    // (Repris) or supply (Soufflage), sets whether the extract or the supply power
                    // pair feeds tabDebit.
                    COMETH_Data_Bouche_Conduit bouche0 = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);
                    if (bouche0 is COMETH_Data_Bouche_Conduit_Repris)
                    {
                        // Extract case: the unoccupied extract power goes to slot 0 and the
                        // occupied one to slot 1.
                        tabDebit[0] = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                        tabDebit[1] = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    }
                    else if (bouche0 is COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        // Supply case: the same slot order, using the supply powers.
                        tabDebit[0] = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                        tabDebit[1] = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    }
                    // This check runs after tabDebit is filled, so a non-residential low-pressure
                    // system is rejected whatever its bouche type.
                    if (a_RT_Data_Ven_Meca.Niveau_Pression == E_Niveau_Pression.Basse_Pression) throw new InputDataException("Une ventilation basse pression ne peut être utilisée que dans un bâtiment de type résidentiel");
                }
                else
                {

                    //Correction du débit pour les basses pressions
                    if (a_RT_Data_Ven_Meca.Niveau_Pression == E_Niveau_Pression.Basse_Pression)
                    {

                        // Each connected bouche has its extract leak flow scaled by the
                        // low-pressure ratio. The change is made on the shared converted object,
                        // so every later reader of all_Bouche_Conduit_Collection sees the reduced
                        // value.
                        foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                        {
                            float a = 40; // pression de dimensionnement du réseau
                            float b = 80; // pression de dimensionnement du caisson
                            double c = 2.0 / 3;
                            // A single-family house keeps the defaults of 40 and 80. Collective
                            // housing doubles the unit pressure to 160. Any other residential
                            // typology falls through with the defaults.
                            if (aTypologie_Base is Typologie_Maison_Individuelle)
                            {
                                a = 40;
                                b = 80;
                            }
                            else if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {
                                a = 40;
                                b = 160;
                            }
                            // The ratio is (a/b)^(2/3). For a house that gives (40/80)^(2/3) ≈
                            // 0.63. For collective housing it gives (40/160)^(2/3) ≈ 0.397, so a
                            // leak flow of 10 becomes about 3.97.
                            double Coef_Basse_pression = STD.Pow(a, c) / STD.Pow(b, c);

                            // The input bouche is linked to its converted counterpart by Index.
                            COMETH_Data_Bouche_Conduit ABouche = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index);
                            // Only extract bouches are allowed on a low-pressure system. A supply
                            // bouche raises an input error that points at its Type_Bouche_Conduit.
                            // A bouche of any other type is left unchanged.
                            if (ABouche is COMETH_Data_Bouche_Conduit_Repris)
                                ((COMETH_Data_Bouche_Conduit_Repris)ABouche).Qv_rep_fuites *= Coef_Basse_pression;
                            else if (ABouche is COMETH_Data_Bouche_Conduit_Soufflage) throw new InputDataException("Une basse pression ne peut pas être de type soufflage", aBouche, "Type_Bouche_Conduit");
                        }
                    }

                    // This count check comes after the low-pressure loop, which does nothing on an
                    // empty list. It must come before the lines below that read element 0.
                    if (aBouche_Conduit_Collection.Count == 0) throw new InputDataException("Un système de ventilation double flux doit être connecté au minimum à une une bouche conduit");

                    // Number of hours the weighted average below is taken over, 168 being the
                    // hours in a week.
                    float debit_pointe = 168;

                    // Peak durations indexed by the bouche's Type_Regul_Res cast to int: 0 gives
                    // 14 and 1 gives 7. Any other value would fall outside this two-element array.
                    float[] debits = new float[] { 14, 7 };

                    // Starts from the first bouche's peak duration.
                    float duree_pointe = debits[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                    // Keeps the largest peak duration found, so one bouche with regulation 0 sets
                    // the duration to 14 for the whole system.
                    foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                    {
                        duree_pointe = (float)STD.Max(debits[(int)aBouche.Type_Regul_Res], duree_pointe);
                    }

                    // As in the non-residential case, the first bouche's converted type decides
                    // between the extract and the supply power pair.
                    COMETH_Data_Bouche_Conduit bouche0 = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);
                    if (bouche0 is COMETH_Data_Bouche_Conduit_Repris)
                    {
                        // Time-weighted power: peak power over duree_pointe hours plus base power
                        // over the rest of the 168 hours. With a peak of 60, a base of 30 and a
                        // duration of 14: (60·14 + 30·154)/168 = 5460/168 = 32.5. The occupied
                        // slot gets the same value.
                        tabDebit[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * duree_pointe + a_RT_Data_Ven_Meca.Pvent_base_rep * (debit_pointe - duree_pointe)) / debit_pointe;
                        tabDebit[1] = tabDebit[0];
                    }
                    else if (bouche0 is COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        tabDebit[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * duree_pointe + a_RT_Data_Ven_Meca.Pvent_base_souf * (debit_pointe - duree_pointe)) / debit_pointe;
                        tabDebit[1] = tabDebit[0];
                    }
                }
                #endregion
                #region Définition du tableau des débits supérieur à la durée de simulation
                ((COMETH_Data_VMC_Simple_Flux)VMeca).Cvent = new double[Cadenceur.Duree_Simul.Valeur];
                // Cvent is sized to the simulation length, and each of its first
                // IndVentZone.Length steps copies tabDebit[0] or tabDebit[1]. So IndVentZone must
                // hold only 0 or 1 and be no longer than Duree_Simul.Valeur. Steps past
                // IndVentZone stay at 0.
                for (uint l = 0; l < aTypologie_Base.IndVentZone.Length; l++)
                    ((COMETH_Data_VMC_Simple_Flux)VMeca).Cvent[l] = tabDebit[aTypologie_Base.IndVentZone[l]];
                #endregion

                // The night-cooling (rafnoc) settings are copied the same way in all four
                // branches. The enum is stored as its integer value.
                VMeca.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                // CopyTo fills arrays the target object already owns, starting at position 0, so
                // those arrays must be at least as long as the source arrays.
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(VMeca.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(VMeca.Param_Rafnoc_MiSaison, 0);
                VMeca.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                VMeca.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            }
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux)
            {
                // Double-flow VMC branch: the exchanger efficiency is corrected and bounded, and
                // the four fan powers are stored as separate fields.
                VMeca = new COMETH_Data_VMC_Double_Flux();
                #region Indexes
                ((COMETH_Data_VMC_Double_Flux)VMeca).Index = a_RT_Data_Ven_Meca.Index;
                #endregion
                #region Noms
                ((COMETH_Data_VMC_Double_Flux)VMeca).Name = a_RT_Data_Ven_Meca.Name;
                #endregion
                // The integer position of Certificat_Efficacite_Echangeur picks the factor 0.8,
                // 0.9 or 1. For example, an input efficiency of 0.85 at position 1 becomes 0.765.
                // The enum must cast to 0, 1 or 2.
                double[] CorrScop = { 0.8, 0.9, 1 };
                ((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon = a_RT_Data_Ven_Meca.Epsilon * CorrScop[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
                // For a declared, uncertified efficiency, the result is also capped at 0.5 after
                // the factor is applied.
                if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
                {
                    double vRendement_Econo = 0.5; // Valeur à utiliser selon la méthode de calcul Th-BCE 2012 Annexe 7 §4 point (2)
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon = STD.Min(((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon, vRendement_Econo);
                }
                // A sensitivity study raises the efficiency by 15% or lowers it by 15%. Other
                // study types leave it unchanged.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon *= 1.15;
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon *= 0.85;
                // The cap is applied last, so an increase cannot push the efficiency above 1. For
                // example, 0.9 × 1.15 = 1.035 is stored as 1.
                if (((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon > 1)
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Epsilon = 1;
                #region Indexes
                ((COMETH_Data_VMC_Double_Flux)VMeca).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                #endregion
                #region Bypass
                ((COMETH_Data_VMC_Double_Flux)VMeca).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((COMETH_Data_VMC_Double_Flux)VMeca).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                ((COMETH_Data_VMC_Double_Flux)VMeca).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                ((COMETH_Data_VMC_Double_Flux)VMeca).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                ((COMETH_Data_VMC_Double_Flux)VMeca).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                #endregion
                #region Puits climatique
                ((COMETH_Data_VMC_Double_Flux)VMeca).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                #endregion
                #region Puits hydraulique
                // A hydraulic well is considered connected when its id is not 0, and a connected
                // well is rejected when pre-cooling is also set.
                if (a_RT_Data_Ven_Meca.Id_Puits_Hydraulique != 0 && a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui)
                    throw new InputDataException("La ventilation mécanique ne peut pas être reliée à la fois à un puits hydraulique et à une batterie de prérefroidissement");
                ((COMETH_Data_VMC_Double_Flux)VMeca).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((COMETH_Data_VMC_Double_Flux)VMeca).Detail_Echangeur_PH = a_RT_Data_Ven_Meca.Detail_Echangeur_PH;
                ((COMETH_Data_VMC_Double_Flux)VMeca).Efficacite_PH = a_RT_Data_Ven_Meca.Efficacite_PH;
                ((COMETH_Data_VMC_Double_Flux)VMeca).UA_echPH = a_RT_Data_Ven_Meca.UA_echPH;
                #endregion
                #region Echangeur
                ((COMETH_Data_VMC_Double_Flux)VMeca).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                ((COMETH_Data_VMC_Double_Flux)VMeca).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                ((COMETH_Data_VMC_Double_Flux)VMeca).UA = a_RT_Data_Ven_Meca.UA;
                #endregion
                #region Humidification estivale
                // The summer humidification settings are copied only in CalculD mode. In every
                // other mode the type is forced to no humidifier and the related temperatures and
                // efficiency are not set.
                if (a_Mode == E_Mode_de_calcul.CalculD)
                {

                    ((COMETH_Data_VMC_Double_Flux)VMeca).Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;

                    ((COMETH_Data_VMC_Double_Flux)VMeca).Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;

                    ((COMETH_Data_VMC_Double_Flux)VMeca).Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;
                }
                else
                {
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Type_Humidification_Ete = E_Type_Humidification_Ete.Aucun_Humidificateur_Ete;
                }
                #endregion
                #region Debit de ventilation en occupation en inoccupation
                // The same typology split as in the simple-flow branch, but the extract and supply
                // powers are kept side by side instead of going into a Cvent array.
                if (!(aTypologie_Base is Typologie_Residentiel))
                {
                    // Cas où le bâtiment n'est pas en secteur résidentiel. Les débits sont constants
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                }
                else
                {
                    // Cas du secteur résidentiel. Le débit peut être différent suivant le type de mono ou multi point contrôlé
                    float debit_pointe = 168;

                    // Unlike the simple-flow branch, the list is not checked for being empty here,
                    // so at least one bouche must be present before element 0 is read.
                    float[] debits = new float[] { 14, 7 };

                    // The peak duration is the maximum over all bouches, 14 or 7, as in the
                    // simple-flow case. The extract and supply averages below each use it, and
                    // each occupied value copies its unoccupied one.
                    float duree_pointe = debits[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                    foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                    {
                        duree_pointe = (float)STD.Max(debits[(int)aBouche.Type_Regul_Res], duree_pointe);
                    }

                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * duree_pointe + a_RT_Data_Ven_Meca.Pvent_base_rep * (debit_pointe - duree_pointe)) / debit_pointe;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventocc_rep = ((COMETH_Data_VMC_Double_Flux)VMeca).Pventinocc_rep;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * duree_pointe + a_RT_Data_Ven_Meca.Pvent_base_souf * (debit_pointe - duree_pointe)) / debit_pointe;
                    ((COMETH_Data_VMC_Double_Flux)VMeca).Pventocc_souf = ((COMETH_Data_VMC_Double_Flux)VMeca).Pventinocc_souf;
                }
                #endregion

                // The night-cooling settings are copied the same way as in the simple-flow branch.
                VMeca.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(VMeca.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(VMeca.Param_Rafnoc_MiSaison, 0);
                VMeca.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                VMeca.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            }
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC)
            {
                // Vérification dans le sens du préchaud.
                if (a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui
                    && a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui
                    && a_RT_Data_Ven_Meca.T_ex_prechaud > a_RT_Data_Ven_Meca.T_ex_prefroid)
                    throw new InputDataException("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", a_RT_Data_Ven_Meca, "T_ex_prefroid & T_ex_prechaud");

                // The object is created only after the pre-heating and pre-cooling outdoor
                // temperatures are checked above. The check applies only when both functions are
                // on, and equal values pass.
                VMeca = new COMETH_Data_Centrale_Double_Flux_DAC();
                #region Indexes
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Index = a_RT_Data_Ven_Meca.Index;
                #endregion
                #region Noms
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Name = a_RT_Data_Ven_Meca.Name;
                #endregion
                // The efficiency factor, the 0.5 cap for a declared value, the ±15% sensitivity
                // step and the cap at 1 all follow the double-flow VMC branch, in the same order.
                double[] CorrScop = { 0.8, 0.9, 1 };
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon = a_RT_Data_Ven_Meca.Epsilon * CorrScop[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
                if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Declaree)
                {
                    double vRendement_Econo = 0.5; // Valeur à utiliser selon la méthode de calcul Th-BCE 2012 Annexe 7 §4 point (2)
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon = STD.Min(((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon, vRendement_Econo);
                }
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon *= 1.15;
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon *= 0.85;
                if (((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon > 1)
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Epsilon = 1;
                #region Indexes
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                #endregion
                #region Bypass
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == RT_Oui_Non.Oui;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                #endregion
                #region Puits climatique
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                #endregion
                #region Puits hydraulique
                // Unlike the double-flow VMC version, this error names the input object and the
                // Is_Prefroid field.
                if (a_RT_Data_Ven_Meca.Id_Puits_Hydraulique != 0 && a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui)
                    throw new InputDataException("La ventilation mécanique ne peut pas être reliée à la fois à un puits hydraulique et à une batterie de prérefroidissement", a_RT_Data_Ven_Meca, "Is_Prefroid");
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Detail_Echangeur_PH = a_RT_Data_Ven_Meca.Detail_Echangeur_PH;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Efficacite_PH = a_RT_Data_Ven_Meca.Efficacite_PH;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).UA_echPH = a_RT_Data_Ven_Meca.UA_echPH;
                #endregion
                #region Régulation
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_CTA_DAC = a_RT_Data_Ven_Meca.Type_CTA_DAC;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_Regulation = a_RT_Data_Ven_Meca.Type_Regulation;
                #endregion

                // The T_ENC < T_ENF order is enforced only for DAC units with recirculation. Units
                // without recirculation still copy both values unchecked.
                if (a_RT_Data_Ven_Meca.Type_CTA_DAC == E_Type_CTA_DAC.CTA_DAC_Avec_Recyclage)
                {
                    // Equal values are rejected as well, so T_ENC must be strictly less than
                    // T_ENF.
                    if (a_RT_Data_Ven_Meca.T_ENC >= a_RT_Data_Ven_Meca.T_ENF)
                        throw new InputDataException("CTA DAC: les températures de consigne de la régulation du taux d'air neuf, T_ENC et T_ENF, doivent être définies telles que T_ENC < T_ENF.",
                                                    a_RT_Data_Ven_Meca,
                                                    "T_ENF;T_ENC");
                }
                
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ENF = a_RT_Data_Ven_Meca.T_ENF;



                #region Echangeur
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).UA = a_RT_Data_Ven_Meca.UA;
                #endregion
                #region Antigel
                // With antigel on, the status picks the exhaust-side limit temperature: 5 for the
                // housing default, -5 for the rotary default and 0 for the non-rotary default. The
                // entered value is used when it is known.
                if (a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui)
                {
                    // The switch has no default case, so any other status leaves T_sec_h_rep_LIM
                    // at whatever value the new object already holds.
                    switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                    {
                        case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.DefautHabitation:
                            ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_sec_h_rep_LIM = 5;
                            break;
                        case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.DefautRotatif:
                            ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_sec_h_rep_LIM = -5;
                            break;
                        case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.DefautNonRotatif:
                            ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_sec_h_rep_LIM = 0;
                            break;
                        case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.ValeurConnue:
                            ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                            break;
                    }
                }
                else
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_sec_h_rep_LIM = -100; // Anti-gel désactivé
                #endregion
                #region Préchaud
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                #endregion
                #region Préchaud
                // When pre-heating is off, the setpoint is -100 and the outdoor threshold is 0.
                if (a_RT_Data_Ven_Meca.Is_Prechaud == RT_Oui_Non.Oui)
                {
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                }
                else
                {
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_cons_prechaud = -100;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ex_prechaud = 0;
                }
                #endregion
                #region Prérefroidissement
                // When pre-cooling is off, the setpoint is 100 and the outdoor threshold and
                // design temperature are 0, mirroring the -100 used for pre-heating.
                if (a_RT_Data_Ven_Meca.Is_Prefroid == RT_Oui_Non.Oui)
                {
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                }
                else
                {
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_cons_prefroid = 100;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).T_ex_prefroid = 0;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Theta_dim_fr = 0;
                }
                #endregion
                #region Humidification hivernale
                // The winter humidity setpoint is used only when Is_ChaudHR is Oui, and is zeroed
                // otherwise. Type_Humidification is copied in both cases.
                if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui)
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).W_cons = a_RT_Data_Ven_Meca.W_cons;
                else
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).W_cons = 0;
                ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                #endregion
                #region Humidification estivale
                // Here summer humidification is enabled only in CalculD_CE1 mode, not CalculD as
                // in the double-flow VMC branch. In any other mode there is no humidifier.
                if (a_Mode == E_Mode_de_calcul.CalculD_CE1)
                {
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;

                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;

                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;
                }
                else
                {
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Type_Humidification_Ete = E_Type_Humidification_Ete.Aucun_Humidificateur_Ete;
                }
                #endregion
                #region Debit de ventilation en occupation en inoccupation
                // Fixed powers for non-residential buildings, and the 168-hour weighted average
                // for residential ones, the same as in the double-flow VMC branch.
                if (!(aTypologie_Base is Typologie_Residentiel))
                {
                    // Cas où le bâtiment n'est pas en secteur résidentiel. Les débits sont constants
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                }
                else
                {
                    // Cas du secteur résidentiel. Le débit peut être différent suivant le type de mono ou multi point contrôlé
                    float debit_pointe = 168;

                    // Peak-duration table indexed by Type_Regul_Res: 0 gives 14 hours and 1 gives
                    // 7.
                    float[] debits = new float[] { 14, 7 };

                    // Element 0 is read without a count check, so a residential DAC needs at least
                    // one connected bouche.
                    float duree_pointe = debits[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                    foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                    {
                        duree_pointe = (float)STD.Max(debits[(int)aBouche.Type_Regul_Res], duree_pointe);
                    }

                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * duree_pointe + a_RT_Data_Ven_Meca.Pvent_base_rep * (debit_pointe - duree_pointe)) / debit_pointe;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventocc_rep = ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventinocc_rep;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * duree_pointe + a_RT_Data_Ven_Meca.Pvent_base_souf * (debit_pointe - duree_pointe)) / debit_pointe;
                    ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventocc_souf = ((COMETH_Data_Centrale_Double_Flux_DAC)VMeca).Pventinocc_souf;
                }
                #endregion
                #region Puissances émetteurs
                // Stops at the first converted bouche that has an emitter. One such bouche is
                // enough to trigger the propagation below.
                bool vHaveCollection = false;
                foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                {
                    COMETH_Data_Bouche_Conduit bouche = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index);
                    if (bouche.Have_Emetteur)
                    {
                        vHaveCollection = true;
                        break;
                    }
                }
                // Les puissances des contrôleurs sont liées aux puissances des émetteurs. Si un émetteur est défini comme un émetteur
                // alors toutes les bouches de la liste aBouche_Conduit_Collection seront définies comme émetteurs
                if (vHaveCollection)
                {
                    foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                    {
                        all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index).Have_Emetteur = true;
                    }
                }
                #endregion

                // The night-cooling settings are copied as in the other branches.
                VMeca.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(VMeca.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(VMeca.Param_Rafnoc_MiSaison, 0);
                VMeca.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                VMeca.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            }
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAV)
            {

                // Antigel is checked before anything else in this branch, and the message includes
                // the unit name.
                if (a_RT_Data_Ven_Meca.Is_Antigel == RT_Oui_Non.Oui)
                    throw new InputDataException("Centrale de traitement d'air (nom:" + a_RT_Data_Ven_Meca.Name + "): il ne peut y avoir de fonction antigel dans une CTA DAV. Modifier la valeur de Is_Antigel.");
                // CTA DAV branch: fixed fan powers, maximum supply flows that must not be zero,
                // per-bouche flow checks, and a range check on night-cooling flows.
                VMeca = new COMETH_Data_Centrale_Double_Flux_DAV();
                #region Durées des simulations
                // The maximum supply flows below are divided by this value, so an entry of 7200 is
                // stored as 2.
                double vConversionDureehmtos = 3600;
                #endregion
                #region Indexes
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Index = a_RT_Data_Ven_Meca.Index;
                #endregion
                #region Noms
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Name = a_RT_Data_Ven_Meca.Name;
                #endregion
                #region Indexes
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                #endregion
                #region Humidification
                // The winter humidity setpoint is used only when Is_ChaudHR is Oui, and is zeroed
                // otherwise.
                if (a_RT_Data_Ven_Meca.Is_ChaudHR == RT_Oui_Non.Oui)
                    ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).W_cons = a_RT_Data_Ven_Meca.W_cons;
                else
                    ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).W_cons = 0;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                #endregion
                #region Température de consignes
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                // The supply cooling setpoint is rejected above 20. A value of exactly 20 is
                // accepted.
                if (a_RT_Data_Ven_Meca.T_cons_prefroid > 20)
                {
                    throw new InputDataException("La température de consigne de soufflage de la DAV T_cons_prefroid est trop élevée. Elle ne peut ainsi pas assurer les besoins de refroidissement du calcul sur certains pas de temps.\n"
                    + "Nom de l'objet : " + a_RT_Data_Ven_Meca.Name
                    + "\nId : " + a_RT_Data_Ven_Meca.Index.ToString());
                }
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                #endregion
                #region Autres températures
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).T_ext_T_AN = a_RT_Data_Ven_Meca.T_ext_T_AN;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).T_extref = a_RT_Data_Ven_Meca.T_extref;

                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                #endregion
                #region Ventilateurs
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Pvent_rep_inocc = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Pvent_rep_occ = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Pvent_souf_inocc = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Pvent_souf_occ = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                #endregion
                #region Débits maxi soufflages
                // Both maximum flows must be non-zero. The night-cooling range check below uses
                // the occupied maximum as its bounds.
                if (a_RT_Data_Ven_Meca.Q_souf_cond_max_occ == 0)
                    throw new InputDataException("Le débit de soufflage des conduits maximal en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Q_souf_cond_max_occ");
                if (a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc == 0)
                    throw new InputDataException("Le débit de soufflage des conduits maximal en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Q_souf_cond_max_inocc");

                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Q_souf_cond_max_occ = a_RT_Data_Ven_Meca.Q_souf_cond_max_occ / vConversionDureehmtos;
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Q_souf_cond_max_inocc = a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc / vConversionDureehmtos;
                #endregion
                ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Type_Ventilateur = a_RT_Data_Ven_Meca.Type_Ventilateur;
                #region bouches
                // Unlike the DAC loop, this one does not stop early. Every bouche must pass its
                // type-specific zero-flow checks before the emitter flag is spread.
                bool vHaveCollection = false;
                foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                {
                    COMETH_Data_Bouche_Conduit bouche = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index);
                    // Extract bouches need non-zero occupied and unoccupied pre-heating extract
                    // flows. Supply bouches need the matching supply flows. The checks read the
                    // input bouche, and its converted type decides which checks apply.
                    if (bouche is COMETH_Data_Bouche_Conduit_Repris)
                    {
                        if (aBouche.Qv_rep_CH_occ == 0)
                            throw new InputDataException("Le débit de reprise pour le préchauffage en occupation ne peut pas être nul", aBouche, "Qv_rep_CH_occ");
                        if (aBouche.Qv_rep_CH_inocc == 0)
                            throw new InputDataException("Le débit de reprise pour le préchauffage en inoccupation ne peut pas être nul", aBouche, "Qv_rep_CH_inocc");
                    }
                    if (bouche is COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        if (aBouche.Qv_souf_CH_occ == 0)
                            throw new InputDataException("Le débit de soufflage pour le préchauffage en occupation ne peut pas être nul", aBouche, "Qv_souf_CH_occ");
                        if (aBouche.Qv_souf_CH_inocc == 0)
                            throw new InputDataException("Le débit de soufflage pour le préchauffage en inoccupation ne peut pas être nul", aBouche, "Qv_souf_CH_inocc");
                    }
                    // Records whether any connected bouche has an emitter. If one does, every
                    // bouche in the list is marked as an emitter on the shared converted objects.
                    if (bouche.Have_Emetteur)
                    {
                        vHaveCollection = true;
                    }
                }
                if (vHaveCollection)
                {
                    foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                    {
                        all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index).Have_Emetteur = true;
                    }
                }
                #endregion

                // The night-cooling flows are checked only when a night-cooling function is
                // selected.
                if (a_RT_Data_Ven_Meca.Is_Rafnoc != RT_Type_Rafnoc.Pas_de_Fonction_Rafnoc)
                {
                    double vQrep = 0;
                    double vQsouf = 0;
                    // Only bouches whose Id_Systeme_Mecanique equals this unit's Index are summed.
                    // The extract and supply night-cooling flows come from the converted bouches.
                    foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                    {
                        if (aBouche.Id_Systeme_Mecanique == a_RT_Data_Ven_Meca.Index)
                        {
                            COMETH_Data_Bouche_Conduit bouche = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index);
                            if (bouche is COMETH_Data_Bouche_Conduit_Repris)
                                vQrep += (bouche as COMETH_Data_Bouche_Conduit_Repris).Qrep_rafnoc;
                            else if (bouche is COMETH_Data_Bouche_Conduit_Soufflage)
                                vQsouf += (bouche as COMETH_Data_Bouche_Conduit_Soufflage).Qsouf_rafnoc;
                        }
                    }
                    // The extract sum is compared by absolute value, so a negative total passes if
                    // its size is in range. The supply sum is not made absolute.
                    vQrep = STD.Abs(vQrep);
                    // The extract total must lie in (0.5·max, max], where max is the occupied
                    // maximum already divided by 3600. With max = 2, a total of 1.5 passes, while
                    // 1 or 2.1 fails.
                    if (!(vQrep > 0.5 * ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Q_souf_cond_max_occ && vQrep <= ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Q_souf_cond_max_occ))
                        throw new InputDataException("Le débit de reprise de rafraichissement nocturne doit être compris en valeur absolue entre 0,5 fois la valeur du débit maximum en occupation et la valeur du débit maximum en occupation"
                            + "\n" + VMeca.Name + " : index " + VMeca.Index.ToString());
                    // The supply total must lie in the same half-open range. A total of 0, from
                    // having no matching supply bouches, is always rejected because the maximum is
                    // non-zero.
                    if (!(vQsouf > (0.5) * ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Q_souf_cond_max_occ && vQsouf <= ((COMETH_Data_Centrale_Double_Flux_DAV)VMeca).Q_souf_cond_max_occ))
                        throw new InputDataException("Le débit de soufflage de rafraichissement nocturne doit être compris en valeur absolue entre 0,5 fois la valeur du débit maximum en occupation et la valeur du débit maximum en occupation"
                            + "\n" + VMeca.Name + " : index " + VMeca.Index.ToString());
                }

                // The night-cooling settings are copied as in the other branches, after the range
                // check has passed.
                VMeca.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(VMeca.Param_Rafnoc_Ete, 0);
                a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(VMeca.Param_Rafnoc_MiSaison, 0);
                VMeca.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                VMeca.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;

            }
            // This check runs for double-flow VMC and DAC units after the branch has finished. It
            // reads only the input record and the converted bouches, not VMeca.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.VMC_Double_Flux ||
            a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_DAC)
            {
                // Vérification que la somme des débits de soufflage est non nulle s'il y a une consommation de ventilateur.
                double vQv_souf_dep_occ = 0;
                // Occupied and unoccupied supply flows are summed over the connected bouches.
                double vQv_souf_dep_inocc = 0;
                foreach (RT_Data_Bouche_Conduit aBouche in aBouche_Conduit_Collection)
                {
                    // Extract bouches become null through the cast and are skipped, so only supply
                    // bouches add to the sums.
                    COMETH_Data_Bouche_Conduit_Soufflage bouche = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche.Index) as COMETH_Data_Bouche_Conduit_Soufflage;
                    if (bouche != null)
                    {
                        vQv_souf_dep_occ += bouche.Qv_souf_dep_occ;
                        vQv_souf_dep_inocc += bouche.Qv_souf_dep_inocc;
                    }
                }
                // A non-zero supply fan power needs a non-zero supply flow sum for the same
                // occupancy state. A fan power of 0 allows a zero sum.
                if (a_RT_Data_Ven_Meca.Pvent_souf_occ != 0 && vQv_souf_dep_occ == 0)
                    throw new InputDataException("Centrale double-flux ou DAC: la somme des débits de soufflage en occupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en occupation");
                // The same rule, checked for the unoccupied state.
                if (a_RT_Data_Ven_Meca.Pvent_souf_inocc != 0 && vQv_souf_dep_inocc == 0)
                    throw new InputDataException("Centrale double-flux ou DAC: la somme des débits de soufflage en inoccupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en inoccupation");

            }
            // Returns the built object. It is null when the type was not one of the four handled
            // types, because no branch ran.
            return VMeca;
        }
    }
}
