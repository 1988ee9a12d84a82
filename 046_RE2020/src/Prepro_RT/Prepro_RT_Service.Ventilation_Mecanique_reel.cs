/*
 * Converts one mechanical ventilation input record into the matching calculation-engine object: a
 * single-flux unit, a double-flux unit, a DAC central unit (also built for type 3 units) or a DAV
 * central unit. Along the way it checks cross-field rules and throws on violations, then copies
 * each field or derives it from the input. For residential buildings it replaces the occupied and
 * unoccupied fan powers with a weekly time-weighted mean. Linked bouches/ducts arrive as RT
 * entries; their converted counterparts are looked up by Index in the shared collection, and some
 * of those shared elements are modified here (leak flows, emitter flags). After the type branch,
 * flow-sum checks for the chosen unit type compare total bouche flows with the declared fan
 * powers.
 */
using System;
using RE2020.Typologie;
using RE2020.Entree.Ven;


namespace RE2020.Prepro_RT
{    
    internal partial class Prepro_RT_Service : COMETH.Moteur.COMETH_Objet
    {
        #region Les interfaces standards de l'API

        #region Ventilation

        /// <summary>
        /// Builds the engine-side ventilation object for one input unit. aBouche_Conduit_Collection
        /// holds the RT entries of the bouches/ducts attached to this unit.
        /// all_Bouche_Conduit_Collection holds the already converted elements, and each one is
        /// reached with GetElementAtIndex(entry.Index), so it must contain every attached entry
        /// before this call. Validation failures surface as InputDataException, except the first
        /// check, which throws a plain Exception.
        /// </summary>
        private COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique
            Convert_Data_Ventilation_Mecanique_reel(Entree.Ven.RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca,
                Typologie.Typologie_Base aTypologie_Base,
                Extensions.Enums.E_Mode_de_calcul a_Mode,
                Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite,
                RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection,
                COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            // Stays null until one of the type branches allocates the concrete subtype. Each
            // branch then fills that object through a typed alias named tVal, so the fields common
            // to every unit can still be set through toReturn.
            COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique toReturn = null;

            // Contrôle du mode de synchronisation entre le puits climatique et la surventilation mécanique
            if (a_RT_Data_Ven_Meca.Synchro_Surventil_Puits == Entree.Ven.RT_Type_Surventilation_Puits.Sur_Ventilation 
                && a_RT_Data_Ven_Meca.Is_Rafnoc == Extensions.RT_Type_Rafnoc.Inactif)
            {
                // This rule applies to every unit type and runs before any object is built:
                // synchronising the climatic-well passage with over-ventilation is only accepted
                // when night cooling (Rafnoc) is not Inactif.
                throw new Exception("La synchronisation entre passage dans le puits climatique et surventilation mécanique nécessite la présence d'une fonction de rafraichissement par surventilation mécanique.");
            }

            // Ventilation Mécanique Simple Flux
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Ventilation_Mecanique_simple_flux)
            {
                // Single-flux units get their own subtype. Unlike the other branches, this one
                // does not carry an exchanger efficiency, bypass or antigel settings.
                toReturn = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux();

                {
                    // The 'as' cast cannot yield null here because the object was created on the
                    // line before. It only serves to reach the subtype's members.
                    var tVal = toReturn as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Simple_Flux;

                    tVal.Index = a_RT_Data_Ven_Meca.Index;
                    tVal.Name = a_RT_Data_Ven_Meca.Name;
                    tVal.Id_Et = a_RT_Data_Ven_Meca.Id_Et;

                    // A positive Id_Puits_Hydraulique means the unit is linked to a hydraulic
                    // well, which drives the power check below.
                    tVal.Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                    tVal.Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;

                    tVal.Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                    tVal.Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                    tVal.Pch = a_RT_Data_Ven_Meca.Pch;
                    tVal.Pfr = a_RT_Data_Ven_Meca.Pfr;

                    // When the unit is linked to a hydraulic well and Type_eff_echangeur is
                    // positive, both water/air exchanger powers must be non-zero. The check runs
                    // on the values already copied into tVal, so it sees exactly what the engine
                    // will receive. A unit with no well, or with an exchanger type of 0 or less,
                    // skips the check.
                    if (tVal.Id_Puits_Hydraulique > 0) //Une Ventilation_Mecanique de type "simple_flux" est reliée à un puits hydraulique
                    {
                        if (tVal.Type_eff_echangeur > 0)
                        {
                            if (tVal.Pch == 0.0 || tVal.Pfr == 0.0)
                            {
                                throw new Extensions.InputDataException("Ventilation_Mecanique simple flux par insufflation: la centrale de ventilation est reliée à un puits hydraulique. Les puissances d'échangeur eau/air, Pch et Pfr, doivent être non-nulles !", a_RT_Data_Ven_Meca);
                            }
                        }
                    }

                    // Holds two fan powers that the per-step loop below picks from: index 0 is the
                    // unoccupied value and index 1 the occupied value. If neither bouche type
                    // matches in the non-residential path, both stay 0.
                    double[] tConversionSimple = new double[2];

                    // Non-residential buildings take the occupied and unoccupied powers straight
                    // from the input. Residential buildings go to the else branch, which builds a
                    // weekly weighted mean instead.
                    if (!(aTypologie_Base is Typologie_Residentiel))
                    {
                        // An empty bouche list is rejected here, before element [0] is read on the
                        // next line.
                        if (aBouche_Conduit_Collection.Count == 0)
                            throw new Extensions.InputDataException("Un système de ventilation simple flux doit être connecté au minimum à une une bouche conduit");
                        // Only the first attached bouche is inspected. Its converted subtype
                        // (extraction or supply) decides which pair of input fan powers is used
                        // for the whole unit.
                        var aBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);
                        //Il suffit de traiter pour la première bouche, on considère que tout le monde est soit de type soufflage soit de type reprise
                        if (aBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            //On utilise la pression de ventillation de type reprise dans le cas d'une centrale simple flux
                            tConversionSimple[0] = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                            tConversionSimple[1] = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                        }
                        else if (aBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            //On utilise la pression de ventillation de type soufflage dans le cas d'une centrale simple flux
                            tConversionSimple[0] = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                            tConversionSimple[1] = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                        }
                        // This check comes after the powers are chosen but still rejects the unit.
                        // A low-pressure level is only accepted on the residential path below.
                        if (a_RT_Data_Ven_Meca.Niveau_Pression == Extensions.Enums.E_Niveau_Pression.Basse)
                            throw new Extensions.InputDataException("Une ventilation basse pression ne peut être utilisée que dans un bâtiment de type résidentiel");

                    }
                    else
                    {
                        // Hours in one week (7 × 24 = 168). The weighted mean below splits these
                        // hours between peak power and base power.
                        double tNbrHeureParSemaine = 7.0 * 24.0;

                        // Weekly hours spent in the neutral-zone regime, chosen by the integer
                        // position of Type_Regul_Res: position 0 gives 14 hours (2 × 7) and
                        // position 1 gives 7 hours.
                        double[] tNbrHeureRegulationZoneNeutre = new double[] { 2.0 * 7.0, 7.0 };
                        // Starts from the first bouche and keeps the largest value over all
                        // bouches. The first bouche is visited again in the loop, which leaves the
                        // result unchanged. Example: bouches at positions 1 and 0 give max(7, 14)
                        // = 14 hours.
                        double tTempsZoneNeutre = tNbrHeureRegulationZoneNeutre[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                        foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                        {
                            tTempsZoneNeutre = Math.Max(tNbrHeureRegulationZoneNeutre[(int)aTemp_Bouche_Conduit.Type_Regul_Res], tTempsZoneNeutre);
                        }

                        // In a low-pressure residential network, each extraction bouche's leak
                        // flow is scaled down by a pressure ratio raised to the power 2/3. A
                        // supply bouche in such a network is rejected.
                        if (a_RT_Data_Ven_Meca.Niveau_Pression == Extensions.Enums.E_Niveau_Pression.Basse)
                        {
                            foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                            {
                                // Reference pressure for the individual-dwelling case. It is 40
                                // whatever the typology, including typologies that match neither
                                // test below.
                                double tPressionReferenceLogementIndividuel = 40.0;
                                if (aTypologie_Base is Typologie.Typologie_Maison_Individuelle)
                                    tPressionReferenceLogementIndividuel = 40.0;
                                else if (aTypologie_Base is Typologie.Typologie_Residentiel_Collectif)
                                    tPressionReferenceLogementIndividuel = 40.0;

                                // Reference pressure of the dwelling network: 80 for individual
                                // houses and for any unmatched typology, 160 for collective
                                // housing.
                                double tPressionReferenceLogement = 80.0;
                                if (aTypologie_Base is Typologie.Typologie_Maison_Individuelle)
                                    tPressionReferenceLogement = 80.0;
                                else if (aTypologie_Base is Typologie.Typologie_Residentiel_Collectif)
                                    tPressionReferenceLogement = 160.0;
                                // Cf. Proposition RE2020-18 : Relation débit/pression des fuites en réseau aéraulique réglé 
                                double tRapportDebitPressionPuissanceExposant = 0.6666666666666666;

                                // (p_ref_indiv / p_ref)^(2/3). For an individual house this is
                                // (40/80)^(2/3) ≈ 0.63, and for collective housing (40/160)^(2/3)
                                // ≈ 0.40. The value is the same on every iteration because it
                                // depends only on the typology.
                                double tCoeffCorrectifFuites = Math.Pow(tPressionReferenceLogementIndividuel, tRapportDebitPressionPuissanceExposant) / Math.Pow(tPressionReferenceLogement, tRapportDebitPressionPuissanceExposant);

                                // The element comes from the shared converted collection, so the
                                // multiplication below changes it in place. Every later reader of
                                // all_Bouche_Conduit_Collection therefore sees the corrected leak
                                // flow.
                                var aBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aTemp_Bouche_Conduit.Index);

                                // Extraction bouches have Qv_rep_fuites multiplied by the factor.
                                // Supply bouches throw, naming the Type_Bouche_Conduit field of
                                // the offending entry. Any other subtype is left as it is.
                                if (aBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                                    (aBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_fuites *= tCoeffCorrectifFuites;
                                else if (aBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                                    throw new Extensions.InputDataException("Une basse pression ne peut pas être de type soufflage", aTemp_Bouche_Conduit, "Type_Bouche_Conduit");

                            }
                        }

                        // Guards the read of element [0] just below.
                        if (aBouche_Conduit_Collection.Count == 0)
                            throw new Extensions.InputDataException("Un système de ventilation double flux doit être connecté au minimum à une une bouche conduit");

                        // As in the non-residential path, the first bouche's subtype chooses
                        // between the extraction and supply pair of peak/base powers.
                        var aBouche_Conduit_DF = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);

                        //Il suffit de traiter pour la première bouche, on considère que tout le monde est soit de type soufflage soit de type reprise
                        if (aBouche_Conduit_DF is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            //On utilise la pression de ventillation de type reprise dans le cas d'une centrale simple flux
                            tConversionSimple[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * tTempsZoneNeutre + a_RT_Data_Ven_Meca.Pvent_base_rep * (tNbrHeureParSemaine - tTempsZoneNeutre)) / tNbrHeureParSemaine;
                            // Weighted weekly mean: (peak × neutral-zone hours + base × remaining
                            // hours) / 168. Example: peak 100, base 40 and 14 hours give (1400 +
                            // 40 × 154) / 168 = 45. Occupied and unoccupied get the same value, so
                            // occupancy no longer changes the fan power.
                            tConversionSimple[1] = tConversionSimple[0];
                        }
                        else if (aBouche_Conduit_DF is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            //On utilise la pression de ventillation de type soufflage dans le cas d'une centrale simple flux
                            tConversionSimple[0] = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * tTempsZoneNeutre + a_RT_Data_Ven_Meca.Pvent_base_souf * (tNbrHeureParSemaine - tTempsZoneNeutre)) / tNbrHeureParSemaine;
                            tConversionSimple[1] = tConversionSimple[0];
                        }
                    }

                    // One fan-power value per simulation step, sized by the simulation length in
                    // Cadenceur.
                    tVal.Cvent = new double[Cadenceur.Duree_Simul.Valeur];
                    // IndVentZone gives, for each step, 0 or 1 to pick the unoccupied or occupied
                    // power from tConversionSimple. Example: an IndVentZone entry of 1 copies the
                    // occupied power into that step. Any other index value would fall outside the
                    // two-element array.
                    for (uint i = 0; i < aTypologie_Base.IndVentZone.Length; i++)
                        tVal.Cvent[i] = tConversionSimple[aTypologie_Base.IndVentZone[i]];

                    // Rafraîchissement nocturne
                    //------------------------------
                    toReturn.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    // Array.CopyTo writes into arrays that the target object must already hold. It
                    // throws ArgumentException if a destination is shorter than its source, and a
                    // null destination throws as well.
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(toReturn.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(toReturn.Param_Rafnoc_MiSaison, 0);
                    // Night-cooling fan powers are copied unchanged for both extraction and
                    // supply.
                    toReturn.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    toReturn.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                    //------------------------------

                }
            }
            // Ventilation Mécanique Double Flux
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux)
            {
                // The preheat outdoor temperature must stay strictly below the precooling outdoor
                // temperature when both functions are enabled. The check is skipped in the two
                // modes (DRJU_Production_PAC, Production_et_Mix) where precooling is turned off
                // further down.
                if (a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI && a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI && a_RT_Data_Ven_Meca.T_ex_prechaud >= a_RT_Data_Ven_Meca.T_ex_prefroid && (a_Mode != Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC && a_Mode != Extensions.Enums.E_Mode_de_calcul.Production_et_Mix))
                    throw new Extensions.InputDataException("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", (a_RT_Data_Ven_Meca as object), "T_ex_prefroid & T_ex_prechaud");

                toReturn = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux();
                {
                    var tVal = toReturn as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_VMC_Double_Flux;

                    tVal.Index = a_RT_Data_Ven_Meca.Index;
                    tVal.Name = a_RT_Data_Ven_Meca.Name;

                    // Multipliers applied to the entered exchanger efficiency, picked by the
                    // integer position of Certificat_Efficacite_Echangeur: 0.8, 0.9 or 1.0. A
                    // certificate value outside positions 0–2 would index past the array.
                    double[] tConsigneEpsilon = new double[] { 0.8, 0.9, 1.0 };
                    {
                        // Example: an entered efficiency of 0.75 with the certificate at position
                        // 1 gives 0.75 × 0.9 = 0.675.
                        tVal.Epsilon = a_RT_Data_Ven_Meca.Epsilon * tConsigneEpsilon[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];

                        // Plafonnement de l'efficacité d'échangeur en l'absence de certification (cf. DM 2021-052)
                        if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == Extensions.RT_Certificat_Efficacite_Echangeur.Aucun_certifie)
                        {
                            // Without certification the scaled efficiency is capped at 0.5.
                            // Example: 0.8 × 0.8 = 0.64 becomes 0.5, while 0.45 stays 0.45.
                            double tEpsilonMinAucunCertifie = 0.5;
                            tVal.Epsilon = Math.Min(tVal.Epsilon, tEpsilonMinAucunCertifie);
                        }
                    }
                    
                    // A sensitivity study can raise the efficiency by 15 % or lower it by 15 %.
                    // This runs after the certification cap, so an uncertified unit can reach 0.5
                    // × 1.15 = 0.575.
                    if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Efficacite_centrale_DF_x1_15_limitee_a_1) tVal.Epsilon *= 1.15;
                    else if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Efficacite_centrale_DF_x0_85_minorante) tVal.Epsilon *= 0.85;

                    // Final cap at 1 after the sensitivity factor. Example: 0.9 × 1.15 = 1.035
                    // becomes 1. No lower bound is applied.
                    if (tVal.Epsilon > 1) tVal.Epsilon = 1;


                    tVal.Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                    // Yes/no input enums become booleans by comparing with OUI, so any value other
                    // than OUI reads as false.
                    tVal.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.OUI;
                    tVal.T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                    tVal.T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                    tVal.T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                    tVal.T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                    tVal.Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                    tVal.Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                    tVal.Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                    tVal.Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                    tVal.Pch = a_RT_Data_Ven_Meca.Pch;
                    tVal.Pfr = a_RT_Data_Ven_Meca.Pfr;

                    // Same hydraulic-well rule as for the single-flux unit: with a positive well
                    // id and a positive exchanger type, both Pch and Pfr must be non-zero.
                    if (tVal.Id_Puits_Hydraulique > 0) //Une Ventilation_mecanique de type "double_flux" est reliée à un puits hydraulique
                    {
                        if (tVal.Type_eff_echangeur > 0)
                        {
                            if (tVal.Pch == 0.0 || tVal.Pfr == 0.0)
                            {
                                throw new Extensions.InputDataException("Ventilation_mecanique double-flux reliée à un puits hydraulique: les puissances d'échangeur eau/air, Pch et Pfr, doivent être non nulles !", a_RT_Data_Ven_Meca);
                            }
                        }
                    }

                    // Type d'échangeur
                    tVal.Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                    // The plain and the detailed exchanger types are copied side by side; neither
                    // is derived from the other here.
                    tVal.Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;

                    // Connexion à une bouche conduit
                    tVal.UA = a_RT_Data_Ven_Meca.UA;
                    // Régulation Antigel
                    if (a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI)
                    {
                        // With antigel active, the limit on the extract air temperature after the
                        // exchanger depends on the regulation status: +5 for CHAUFFAGE, −5 for
                        // PRECH, 0 for HORS_GEL, and the entered value for SAISIE. Any other
                        // status leaves the object's default. Without antigel the limit is fixed
                        // at 5.
                        switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                        {
                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.CHAUFFAGE:
                                tVal.T_sec_h_rep_LIM = +5;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.PRECH:
                                tVal.T_sec_h_rep_LIM = -5;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.HORS_GEL:
                                tVal.T_sec_h_rep_LIM = +0;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.SAISIE:
                                tVal.T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                                break;
                        }
                    }
                    else
                        tVal.T_sec_h_rep_LIM = 5;

                    // Summer humidification settings and the indoor base temperature with its two
                    // deltas are copied unchanged.
                    tVal.Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                    tVal.Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                    tVal.Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                    tVal.Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;
                    tVal.Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;

                    // Non-residential double-flux units keep the entered occupied and unoccupied
                    // powers for extraction and supply separately.
                    if (!(aTypologie_Base is RE2020.Typologie.Typologie_Residentiel))
                    {
                        tVal.Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                        tVal.Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                        tVal.Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                        tVal.Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    }
                    else
                    {
                        // Residential units use the same 168-hour weighting as the single-flux
                        // path. Here it is applied to both extraction and supply, with the
                        // neutral-zone hours taken as the maximum over all attached bouches.
                        double tNbrHeureParSemaine = 7.0 * 24.0;
                        double[] tNbrHeureRegulationZoneNeutre = new double[] { 2.0 * 7.0, 7.0 };

                        double tTempsZoneNeutre = tNbrHeureRegulationZoneNeutre[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];
                        foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                        {
                            tTempsZoneNeutre = Math.Max(tNbrHeureRegulationZoneNeutre[(int)aTemp_Bouche_Conduit.Type_Regul_Res], tTempsZoneNeutre);
                        }

                        // Example: Pvent_pointe_rep 60, Pvent_base_rep 30 and 7 neutral-zone hours
                        // give (420 + 30 × 161) / 168 = 31.25, used for both occupied and
                        // unoccupied extraction.
                        tVal.Pventinocc_rep = (a_RT_Data_Ven_Meca.Pvent_pointe_rep * tTempsZoneNeutre + a_RT_Data_Ven_Meca.Pvent_base_rep * (tNbrHeureParSemaine - tTempsZoneNeutre)) / tNbrHeureParSemaine;
                        tVal.Pventocc_rep = tVal.Pventinocc_rep;

                        tVal.Pventinocc_souf = (a_RT_Data_Ven_Meca.Pvent_pointe_souf * tTempsZoneNeutre + a_RT_Data_Ven_Meca.Pvent_base_souf * (tNbrHeureParSemaine - tTempsZoneNeutre)) / tNbrHeureParSemaine;
                        tVal.Pventocc_souf = tVal.Pventinocc_souf;
                    }

                    tVal.T_ENF = a_RT_Data_Ven_Meca.T_ENF;
                    // Is_ByPass is set again with the same expression as earlier, so the value
                    // does not change.
                    tVal.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.OUI;
                    tVal.P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;

                    // Rafraîchissement nocturne
                    tVal.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;

                    // Preheating follows the input flag in every mode.
                    tVal.Is_Prechaud = a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI;
                    // In the DRJU_Production_PAC and Production_et_Mix modes, precooling is forced
                    // off whatever the input says. This is the same condition that disables the
                    // temperature-order check at the start of the branch.
                    if (a_Mode == Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC || a_Mode == Extensions.Enums.E_Mode_de_calcul.Production_et_Mix)
                    {
                        tVal.Is_Prefroid = false;
                    }
                    else
                        tVal.Is_Prefroid = a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI;
                    // The raw peak/base and occupied/unoccupied powers are also passed on, next to
                    // the derived Pventocc/Pventinocc values. The engine therefore receives both
                    // the input and the converted figures.
                    tVal.Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
                    tVal.Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
                    tVal.Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
                    tVal.Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;
                    tVal.Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    tVal.Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    tVal.Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    tVal.Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;

                    // Keeps the efficiency as entered, before the certificate factor, the cap and
                    // the sensitivity scaling that produced Epsilon.
                    tVal.Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;

                    // The Theta_* fields always carry the entered setpoints. The T_* fields set
                    // below are replaced by fixed values when the matching function is off.
                    tVal.Theta_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    tVal.Theta_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    tVal.Theta_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                    tVal.Theta_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    tVal.Is_Antigel = a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI;
                    tVal.Is_ChaudHR = a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.OUI;
                    tVal.Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
                    tVal.Statut_Regulation_Antigel = a_RT_Data_Ven_Meca.Statut_Regulation_Antigel;

                    // Reseau preconditionnement

                    if (a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI)
                    {
                    // Preheating active: the entered setpoint and outdoor threshold are used.
                    tVal.T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    tVal.T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                    }
                    else
                    {
                        // Preheating off: fixed values -100 and 0 replace the entered setpoint and
                        // threshold.
                        tVal.T_cons_prechaud = -100.0;
                        tVal.T_ex_prechaud = 0.0;
                    }

                    // Precooling values are used only when precooling is requested and the mode is
                    // neither DRJU_Production_PAC nor Production_et_Mix. Otherwise fixed values
                    // 100, 0 and 0 are written, consistent with Is_Prefroid being false in those
                    // modes.
                    if (a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI && a_Mode != Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC && a_Mode != Extensions.Enums.E_Mode_de_calcul.Production_et_Mix)
                    {
                    tVal.T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    tVal.T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    tVal.Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                    }
                    else
                    {
                        tVal.T_cons_prefroid = 100.0;
                        tVal.T_ex_prefroid = 0.0;
                        tVal.Theta_dim_fr = 0;
                    }

                    // Humidification en hiver
                    //Régulation de la température de reprise par batterie chaude sur eau chaude
                    if (a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.OUI)
                        tVal.W_cons = a_RT_Data_Ven_Meca.W_cons;
                    else
                        // Arrêt de la regulation d'humidité
                        tVal.W_cons = 0;

                    // Winter humidification type is copied whatever the Is_ChaudHR choice; only
                    // the humidity setpoint W_cons depends on it.
                    tVal.Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;

                    //Contrôle si il y a au moins une bouche conduit avec poste d'émission électrique jridique associé
                    var tHave_Emetteur = false;
                    // Scans the converted bouches and stops at the first one flagged with an
                    // emitter.
                    foreach (var tBouche_Cond in aBouche_Conduit_Collection)
                    {
                        var tValeurBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(tBouche_Cond.Index);
                        if (tValeurBouche_Conduit.Have_Emetteur)
                        {
                            tHave_Emetteur = true;
                            break;
                        }
                    }

                    //Si au moins un emrtteur electrique jridique est présent dans le logement alors toutes les bouhces sorties centrales doivent estimer les fuites au conduit selon la méthode impactante (cf AEau)
                    if ( tHave_Emetteur)
                    {

                        // If any attached bouche has an emitter, every attached bouche is flagged.
                        // This changes the shared converted elements, so later processing of those
                        // bouches sees Have_Emetteur as true.
                        foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                        {
                            var aValeurBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aTemp_Bouche_Conduit.Index);
                            aValeurBouche_Conduit.Have_Emetteur = true;
                        }
                    }

                    // Rafraîchissement nocturne
                    toReturn.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    // Night-cooling data are copied the same way in each branch that builds an
                    // object: the flag, the two parameter arrays and the two night fan powers.
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(toReturn.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(toReturn.Param_Rafnoc_MiSaison, 0);
                    toReturn.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    toReturn.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
            }
            // Centrale DAC ou Ventilation_mecanique de type 3.
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAC || a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Ventilation_Mecanique_type_3)
            {
                // The preheat/precooling temperature-order check applies only to CTA_DAC, not to
                // type 3 units, and is skipped in the same two modes as for double-flux units.
                if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAC && a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI && a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI && a_RT_Data_Ven_Meca.T_ex_prechaud >= a_RT_Data_Ven_Meca.T_ex_prefroid && (a_Mode != Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC && a_Mode != Extensions.Enums.E_Mode_de_calcul.Production_et_Mix))
                    throw new Extensions.InputDataException("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", (a_RT_Data_Ven_Meca as object), "T_ex_prefroid & T_ex_prechaud");

                // Both CTA_DAC and type 3 units are built as a DAC double-flux central unit.
                // Type_CTA_DAC and the final Type_Ventilation_Mecanique keep them apart for the
                // engine.
                toReturn = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC();
                {
                    var tVal = toReturn as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAC;

                    tVal.Index = a_RT_Data_Ven_Meca.Index;
                    tVal.Name = a_RT_Data_Ven_Meca.Name;

                    double[] tConsigneEpsilon = new double[] { 0.8, 0.9, 1.0 };
                    {
                        // Same efficiency derivation as for double-flux: certificate factor, 0.5
                        // cap without certification, sensitivity factor, then a cap at 1.
                        tVal.Epsilon = a_RT_Data_Ven_Meca.Epsilon * tConsigneEpsilon[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];

                        // Plafonnement de l'efficacité d'échangeur en l'absence de certification (cf. DM 2021-052)
                        if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == Extensions.RT_Certificat_Efficacite_Echangeur.Aucun_certifie)
                        {
                            double tEpsilonMinAucunCertifie = 0.5;
                            tVal.Epsilon = Math.Min(tVal.Epsilon, tEpsilonMinAucunCertifie);
                        }
                    }
                    if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Efficacite_centrale_DF_x1_15_limitee_a_1) tVal.Epsilon *= 1.15;
                    else if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Efficacite_centrale_DF_x0_85_minorante) tVal.Epsilon *= 0.85;

                    if (tVal.Epsilon > 1) tVal.Epsilon = 1;

                    tVal.Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                    tVal.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.OUI;
                    tVal.T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                    tVal.T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                    tVal.T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                    tVal.T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                    tVal.Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                    tVal.Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                    tVal.Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                    tVal.Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                    tVal.Pch = a_RT_Data_Ven_Meca.Pch;
                    tVal.Pfr = a_RT_Data_Ven_Meca.Pfr;

                    if (tVal.Id_Puits_Hydraulique > 0) //Une Ventilation_Mecanique de type "CTA_DAC" est reliée à un puits hydraulique
                    {
                        if (tVal.Type_eff_echangeur > 0)
                        {
                            if (tVal.Pch == 0.0 || tVal.Pfr == 0.0)
                            {
                                throw new Extensions.InputDataException("Ventilation_mecanique de type CTA DAC reliée à un puits hydraulique: les puissances d'échangeur eau/air, Pch et Pfr, doivent être non nulles !", a_RT_Data_Ven_Meca);
                            }
                        }
                    }

                    tVal.Type_CTA_DAC = a_RT_Data_Ven_Meca.Type_CTA_DAC; //DAC ou Prédie
                    tVal.Type_Regulation = a_RT_Data_Ven_Meca.Type_Regulation;

                    // The fresh-air regulation setpoints must satisfy T_ENC < T_ENF. Equal values
                    // are rejected too. The check runs before either value is copied.
                    if (a_RT_Data_Ven_Meca.T_ENC >= a_RT_Data_Ven_Meca.T_ENF) throw new Extensions.InputDataException("CTA DAC: les températures de consigne de la régulation du taux d'air neuf, T_ENC et T_ENF, doivent être définies telles que T_ENC < T_ENF.", a_RT_Data_Ven_Meca, "T_ENF;T_ENC");

                    tVal.T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                    tVal.T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                    tVal.T_ENF = a_RT_Data_Ven_Meca.T_ENF;

                    // Type d'échangeur
                    tVal.Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                    tVal.Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;

                    // Connexion à une bouche conduit
                    tVal.UA = a_RT_Data_Ven_Meca.UA;

                    // Régulation Antigel
                    if (a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI)
                    {
                        // Same antigel rule as for double-flux units: +5, −5, 0 or the entered
                        // value according to the status, and 5 when antigel is off.
                        switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                        {
                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.CHAUFFAGE:
                                tVal.T_sec_h_rep_LIM = +5;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.PRECH:
                                tVal.T_sec_h_rep_LIM = -5;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.HORS_GEL:
                                tVal.T_sec_h_rep_LIM = +0;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.SAISIE:
                                tVal.T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                                break;
                        }
                    }
                    else
                        tVal.T_sec_h_rep_LIM = 5;

                    tVal.P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;

                    tVal.Is_Prechaud = a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI;
                    // Precooling is forced off in the DRJU_Production_PAC and Production_et_Mix
                    // modes, as for double-flux units.
                    if (a_Mode == Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC || a_Mode == Extensions.Enums.E_Mode_de_calcul.Production_et_Mix)
                        tVal.Is_Prefroid = false;
                    else
                        tVal.Is_Prefroid = a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI;
                    tVal.Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
                    tVal.Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
                    tVal.Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
                    tVal.Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;

                    tVal.Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    tVal.Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    tVal.Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    tVal.Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;



                    tVal.Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;

                    tVal.Theta_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    tVal.Theta_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    tVal.Theta_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                    tVal.Theta_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    tVal.Is_Antigel = a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI;
                    tVal.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.OUI;
                    // Several fields (bypass, night-cooling flag, Theta_dim_fr, W_cons) are set
                    // here and set again further down. The final values are the later assignments,
                    // which follow the preheat, precooling and Is_ChaudHR rules.
                    tVal.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    tVal.Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                    tVal.Is_ChaudHR = a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.OUI;
                    tVal.Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;
                    tVal.Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                    tVal.P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                    tVal.Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
                    tVal.Statut_Regulation_Antigel = a_RT_Data_Ven_Meca.Statut_Regulation_Antigel;
                    tVal.W_cons = a_RT_Data_Ven_Meca.W_cons;

                    // Reseau preconditionnement

                    if (a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI)
                    {
                        // Preheating active: entered values. When it is off, fixed values -100 and
                        // 0 are used, as for double-flux units.
                        tVal.T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                        tVal.T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                    }
                    else
                    {
                        tVal.T_cons_prechaud = -100.0;
                        tVal.T_ex_prechaud = 0.0;
                    }

                    if (a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI && a_Mode != Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC && a_Mode != Extensions.Enums.E_Mode_de_calcul.Production_et_Mix)
                    {
                        // Precooling values, including Theta_dim_fr, come from the input only when
                        // precooling is requested outside the two production modes. Otherwise 100,
                        // 0 and 0 are written.
                        tVal.T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                        tVal.T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                        tVal.Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                    }
                    else
                    {
                        tVal.T_cons_prefroid = 100.0;
                        tVal.T_ex_prefroid = 0.0;
                        tVal.Theta_dim_fr = 0;
                    }

                    // Humidification en hiver
                    //Régulation de la température de reprise par batterie chaude sur eau chaude
                    if (a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.OUI)
                        tVal.W_cons = a_RT_Data_Ven_Meca.W_cons;
                    else
                        // Arrêt de la regulation d'humidité
                        tVal.W_cons = 0;

                    tVal.Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;
                    tVal.Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                    tVal.Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                    tVal.Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                    tVal.Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                    tVal.Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;
                    tVal.Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;

                    // Neutral-zone and active-mode fan powers are copied only for non-residential
                    // buildings. Residential DAC units keep the object's defaults for these
                    // fields, and no time weighting is applied in this branch.
                    if (!(aTypologie_Base is RE2020.Typologie.Typologie_Residentiel))
                    {
                        tVal.Pvent_rep_ZN_occ = a_RT_Data_Ven_Meca.Pvent_rep_ZN_occ;
                        tVal.Pvent_rep_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_rep_ZN_inocc;
                        tVal.Pvent_rep_CH = a_RT_Data_Ven_Meca.Pvent_rep_CH;
                        tVal.Pvent_souf_ZN_occ = a_RT_Data_Ven_Meca.Pvent_souf_ZN_occ;
                        tVal.Pvent_souf_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_souf_ZN_inocc;
                        tVal.Pvent_souf_CH = a_RT_Data_Ven_Meca.Pvent_souf_CH;
                    }

                    // For each attached bouche, the zero-flow checks below read the RT entry's
                    // flows, while the subtype test uses the converted element.
                    bool tHave_Emetteur = false;
                    foreach (var tBouche_Cond in aBouche_Conduit_Collection)
                    {
                        var tValeurBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(tBouche_Cond.Index);

                        if (tValeurBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            // An extraction bouche must declare non-zero active-mode and occupied
                            // neutral-zone extraction flows. The exception names the faulty field
                            // on the RT entry.
                            if (tBouche_Cond.Qv_rep_CH == 0.0)
                                throw new Extensions.InputDataException("Le débit de reprise en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", tBouche_Cond, "Qv_rep_CH");
                            if (tBouche_Cond.Qv_rep_ZN_occ == 0.0)
                                throw new Extensions.InputDataException("Le débit de reprise extrait par la centrale à l'extérieur en occupation ne peut pas être nul", tBouche_Cond, "Qv_rep_ZN_occ");
                        }
                        if (tValeurBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            // A supply bouche must declare non-zero active-mode and occupied
                            // neutral-zone supply flows.
                            if (tBouche_Cond.Qv_souf_CH == 0.0)
                                throw new Extensions.InputDataException("Le débit de soufflage en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", tBouche_Cond, "Qv_souf_CH");
                            if (tBouche_Cond.Qv_souf_ZN_occ == 0.0)
                                throw new Extensions.InputDataException("Le débit de soufflage en zone neutre en occupation ne peut pas être nul, il correpsond au moins au débit d'hygiène en occupation", tBouche_Cond, "Qv_souf_ZN_occ");
                        }
                        // The break also ends the flow checks, so bouches listed after the first
                        // one with an emitter are not checked in this loop.
                        if (tValeurBouche_Conduit.Have_Emetteur)
                        {
                            tHave_Emetteur = true;
                            break;
                        }
                    }
                    // As for double-flux units, one bouche with an emitter flags every attached
                    // bouche in the shared collection.
                    if (tHave_Emetteur)
                    {

                        foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                        {
                            var aValeurBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aTemp_Bouche_Conduit.Index);
                            aValeurBouche_Conduit.Have_Emetteur = true;
                        }
                    }

                    // Rafraîchissement nocturne
                    toReturn.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(toReturn.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(toReturn.Param_Rafnoc_MiSaison, 0);
                    toReturn.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    toReturn.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
            }
            else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAV)
            {
                // DAV central unit. Its preheat and precooling setpoints are copied without the
                // order check and without the fixed replacement values used by the other branches.
                toReturn = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV();
                // Divisor used to turn the per-hour maximum duct supply flows into per-second
                // values.
                double tConv_d_h2s = 3600.0;
                {
                    var tVal = toReturn as COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Centrale_Double_Flux_DAV;

                    tVal.Index = a_RT_Data_Ven_Meca.Index;
                    tVal.Name = a_RT_Data_Ven_Meca.Name;

                    double[] tConsigneEpsilon = new double[] { 0.8, 0.9, 1.0 };
                    {
                        // Same efficiency derivation as the other double-flux types: certificate
                        // factor, cap at 0.5 without certification, sensitivity factor, then a cap
                        // at 1.
                        tVal.Epsilon = a_RT_Data_Ven_Meca.Epsilon * tConsigneEpsilon[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];

                        // Plafonnement de l'efficacité d'échangeur en l'absence de certification (cf. DM 2021-052)
                        if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == Extensions.RT_Certificat_Efficacite_Echangeur.Aucun_certifie)
                        {
                            double tEpsilonMinAucunCertifie = 0.5;
                            tVal.Epsilon = Math.Min(tVal.Epsilon, tEpsilonMinAucunCertifie);
                        }
                    }

                    if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Efficacite_centrale_DF_x1_15_limitee_a_1) tVal.Epsilon *= 1.15;
                    else if (aType_Etude_Sensibilite == Extensions.E_Type_Etude_Sensibilite.Efficacite_centrale_DF_x0_85_minorante) tVal.Epsilon *= 0.85;

                    if (tVal.Epsilon > 1) tVal.Epsilon = 1;

                    tVal.Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                    tVal.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.OUI;
                    tVal.T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                    tVal.T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                    tVal.T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                    tVal.T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                    tVal.Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                    tVal.Id_Puits_Hydraulique = a_RT_Data_Ven_Meca.Id_Puits_Hydraulique;
                    tVal.Type_eff_echangeur = a_RT_Data_Ven_Meca.Type_eff_echangeur;
                    tVal.Synchro_Surventil_Puits = a_RT_Data_Ven_Meca.Synchro_Surventil_Puits;
                    tVal.Pch = a_RT_Data_Ven_Meca.Pch;
                    tVal.Pfr = a_RT_Data_Ven_Meca.Pfr;

                    if (tVal.Id_Puits_Hydraulique > 0) //Une Ventilation_Mecanique de type "CTA DAV" est reliée à un puits hydraulique
                    {
                        if (tVal.Type_eff_echangeur > 0)
                        {
                            if (tVal.Pch == 0.0 || tVal.Pfr == 0.0)
                            {
                                throw new Extensions.InputDataException("Ventilation_mecanique de type CTA DAV reliée à un puits hydraulique: les puissances d'échangeur eau/air, Pch et Pfr, doivent être non nulles !", a_RT_Data_Ven_Meca);
                            }
                        }
                    }

                    tVal.Type_Regulation = a_RT_Data_Ven_Meca.Type_Regulation;

                    // Same T_ENC < T_ENF rule as for DAC units, with a DAV-specific message.
                    if (a_RT_Data_Ven_Meca.T_ENC >= a_RT_Data_Ven_Meca.T_ENF) throw new Extensions.InputDataException("CTA DAV: les températures de consigne de la régulation du taux d'air neuf, T_ENC et T_ENF, doivent être définies telles que T_ENC < T_ENF.", a_RT_Data_Ven_Meca, "T_ENF;T_ENC");

                    tVal.T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                    tVal.T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                    tVal.T_ENF = a_RT_Data_Ven_Meca.T_ENF;

                    // Type d'échangeur
                    tVal.Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                    tVal.Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;

                    // Connexion à une bouche conduit
                    tVal.UA = a_RT_Data_Ven_Meca.UA;

                    // Régulation Antigel
                    if (a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI)
                    {
                        switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                        {
                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.CHAUFFAGE:
                                tVal.T_sec_h_rep_LIM = +5;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.PRECH:
                                tVal.T_sec_h_rep_LIM = -5;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.HORS_GEL:
                                tVal.T_sec_h_rep_LIM = +0;
                                break;

                            case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.SAISIE:
                                tVal.T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                                break;
                        }
                    }
                    else
                        tVal.T_sec_h_rep_LIM = 5;

                    tVal.P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                    // Humidification en hiver
                    //Régulation de la température de reprise par batterie chaude sur eau chaude
                    if (a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.OUI)
                        tVal.W_cons = a_RT_Data_Ven_Meca.W_cons;
                    else
                        // Arrêt de la regulation d'humidité
                        tVal.W_cons = 0;

                    tVal.Type_Humidification = a_RT_Data_Ven_Meca.Type_Humidification;

                    // Setpoints are taken as entered whatever the Is_Prechaud and Is_Prefroid
                    // flags are.
                    tVal.T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    tVal.T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    tVal.T_ext_T_AN = a_RT_Data_Ven_Meca.T_ext_T_AN;
                    tVal.T_extref = a_RT_Data_Ven_Meca.T_extref;
                    tVal.Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;

                    tVal.Pvent_rep_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_rep_ZN_inocc;
                    tVal.Pvent_rep_ZN_occ = a_RT_Data_Ven_Meca.Pvent_rep_ZN_occ;
                    tVal.Pvent_rep_CH = a_RT_Data_Ven_Meca.Pvent_rep_CH;
                    tVal.Pvent_souf_ZN_inocc = a_RT_Data_Ven_Meca.Pvent_souf_ZN_inocc;
                    tVal.Pvent_souf_ZN_occ = a_RT_Data_Ven_Meca.Pvent_souf_ZN_occ;
                    tVal.Pvent_souf_CH = a_RT_Data_Ven_Meca.Pvent_souf_CH;
                    // Example: an entered maximum of 7200 per hour becomes 7200 / 3600 = 2 per
                    // second. The unoccupied maximum is converted the same way.
                    tVal.Q_souf_cond_max_occ = a_RT_Data_Ven_Meca.Q_souf_cond_max_occ / tConv_d_h2s;
                    tVal.Q_souf_cond_max_inocc = a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc / tConv_d_h2s;
                    tVal.Type_Ventilateur = a_RT_Data_Ven_Meca.Type_Ventilateur;
                    tVal.T_ENF = a_RT_Data_Ven_Meca.T_ENF;
                    tVal.Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.OUI;
                    tVal.P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                    tVal.Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                    tVal.Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                    tVal.T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                    tVal.T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                    tVal.T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                    tVal.T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                    if (a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI && a_RT_Data_Ven_Meca.Statut_Regulation_Antigel == Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.SAISIE)
                        tVal.T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                    tVal.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;

                    tVal.Is_Prechaud = a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.OUI;
                    if (a_Mode == Extensions.Enums.E_Mode_de_calcul.DRJU_Production_PAC || a_Mode == Extensions.Enums.E_Mode_de_calcul.Production_et_Mix)
                        tVal.Is_Prefroid = false;
                    else
                        tVal.Is_Prefroid = a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.OUI;
                    tVal.Pvent_base_rep = a_RT_Data_Ven_Meca.Pvent_base_rep;
                    tVal.Pvent_base_souf = a_RT_Data_Ven_Meca.Pvent_base_souf;
                    tVal.Pvent_pointe_rep = a_RT_Data_Ven_Meca.Pvent_pointe_rep;
                    tVal.Pvent_pointe_souf = a_RT_Data_Ven_Meca.Pvent_pointe_souf;

                    tVal.Pvent_occ_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                    tVal.Pvent_inocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                    tVal.Pvent_occ_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                    tVal.Pvent_inocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;

                    tVal.Efficacite_Echangeur_saisie = a_RT_Data_Ven_Meca.Epsilon;

                    tVal.Theta_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                    tVal.Theta_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                    tVal.Theta_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                    tVal.Theta_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                    tVal.Is_Antigel = a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.OUI;
                    tVal.Is_ChaudHR = a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.OUI;
                    tVal.Certificat_Efficacite_Echangeur = a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur;
                    tVal.Statut_Regulation_Antigel = a_RT_Data_Ven_Meca.Statut_Regulation_Antigel;
                    tVal.Theta_souf_nom_chaud = a_RT_Data_Ven_Meca.Theta_souf_nom_chaud;
                    tVal.Theta_souf_nom_froid = a_RT_Data_Ven_Meca.Theta_souf_nom_froid;
                    tVal.Type_Humidification_Ete = a_RT_Data_Ven_Meca.Type_Humidification_Ete;
                    tVal.Theta_i_base = a_RT_Data_Ven_Meca.Theta_i_base;
                    tVal.Delta_Theta_i_1 = a_RT_Data_Ven_Meca.Delta_Theta_i_1;
                    tVal.Delta_Theta_i_2 = a_RT_Data_Ven_Meca.Delta_Theta_i_2;
                    tVal.Rendement_Humidificateur_Ete = a_RT_Data_Ven_Meca.Rendement_Humidificateur_Ete;







                    //Contrôle si il y a au moins une bouche conduit avec poste d'émission électrique jridique associé
                    bool tHave_Emetteur = false;
                    // Unlike the DAC branch, this loop has no break, so the zero-flow checks run
                    // on every attached bouche even after an emitter is found.
                    foreach (var tBouche_Cond in aBouche_Conduit_Collection)
                    {
                        var tValeurBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(tBouche_Cond.Index);

                        if (tValeurBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                        {
                            if (tBouche_Cond.Qv_rep_CH == 0.0)
                                throw new Extensions.InputDataException("Le débit de reprise en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", tBouche_Cond, "Qv_rep_CH");
                            if (tBouche_Cond.Qv_rep_ZN_occ == 0.0)
                                throw new Extensions.InputDataException("Le débit de reprise extrait par la centrale à l'extérieur en occupation ne peut pas être nul", tBouche_Cond, "Qv_rep_ZN_occ");
                        }
                        if (tValeurBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                        {
                            if (tBouche_Cond.Qv_souf_CH == 0.0)
                                throw new Extensions.InputDataException("Le débit de soufflage en mode actif en occupation ne peut pas être nul, il correspond au moins au débit de zone neutre en occupation", tBouche_Cond, "Qv_souf_CH");
                            if (tBouche_Cond.Qv_souf_ZN_occ == 0.0)
                                throw new Extensions.InputDataException("Le débit de soufflage en zone neutre en occupation ne peut pas être nul, il correpsond au moins au débit d'hygiène en occupation", tBouche_Cond, "Qv_souf_ZN_occ");
                        }

                        if (tValeurBouche_Conduit.Have_Emetteur)
                        {
                            tHave_Emetteur = true;
                        }
                    }
                    // One bouche with an emitter flags every attached bouche, as in the other
                    // double-flux branches.
                    if (tHave_Emetteur)
                    {

                        foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                        {
                            var aValeurBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aTemp_Bouche_Conduit.Index);
                            aValeurBouche_Conduit.Have_Emetteur = true;
                        }
                    }

                    // Rafraîchissement nocturne
                    toReturn.Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                    a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(toReturn.Param_Rafnoc_Ete, 0);
                    a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(toReturn.Param_Rafnoc_MiSaison, 0);
                    toReturn.Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                    toReturn.Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                }
            }

            // The input type is stored as is, so type 3 units stay distinguishable from CTA_DAC
            // although both use the DAC object. If the type matched no branch, toReturn is still
            // null and this assignment throws NullReferenceException.
            toReturn.Type_Ventilation_Mecanique = a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique;

            // Double-flux consistency check: the occupied and unoccupied supply and extraction
            // flows of all attached bouches are summed by converted subtype. These sums include
            // the leak-corrected values and any changes made earlier in this call.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Ventilation_Mecanique_Double_Flux)
            {
                double tTotalQvSochaud = 0.0;
                double tTotalQvSinocc = 0.0;
                double tTotalQvRochaud = 0.0;
                double tTotalQvRinocc = 0.0;

                foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                {
                    var tBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aTemp_Bouche_Conduit.Index);

                    if (tBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        tTotalQvSochaud += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_dep_occ;
                        tTotalQvSinocc += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_dep_inocc;
                    }
                    if (tBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                    {
                        tTotalQvRochaud += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_dep_occ;
                        tTotalQvRinocc += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_dep_inocc;
                    }

                }

                // A non-zero fan power with a zero summed flow in the same regime is rejected.
                // Each of the four regime/direction pairs is checked on its own. A zero power is
                // always accepted, whatever the flows.
                if (a_RT_Data_Ven_Meca.Pvent_souf_occ != 0 && tTotalQvSochaud == 0)
                    throw new Extensions.InputDataException("Centrale double-flux: la somme des débits de soufflage en occupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en occupation");
                if (a_RT_Data_Ven_Meca.Pvent_souf_inocc != 0 && tTotalQvSinocc == 0)
                    throw new Extensions.InputDataException("Centrale double-flux: la somme des débits de soufflage en inoccupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en inoccupation");
                if (a_RT_Data_Ven_Meca.Pvent_rep_occ != 0 && tTotalQvRochaud == 0)
                    throw new Extensions.InputDataException("Centrale double-flux: la somme des débits de reprise en occupation est nulle alors que la puissance de ventilateur de reprise est non-nulle en occupation");
                if (a_RT_Data_Ven_Meca.Pvent_rep_inocc != 0 && tTotalQvRinocc == 0)
                    throw new Extensions.InputDataException("Centrale double-flux: la somme des débits de reprise en inoccupation est nulle alors que la puissance de ventilateur de reprise est non-nulle en inoccupation");
            }
            // The same kind of check runs for all central air handlers (DAC, type 3 and DAV), over
            // active-mode and neutral-zone flows instead of occupied/unoccupied ones.
            if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAC || a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Ventilation_Mecanique_type_3 || a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAV)
            {
                // Six sums: supply and extraction, each for active mode, unoccupied neutral zone
                // and occupied neutral zone.
                double tTotalQvSchauffage = 0.0;
                double tTotalQvSzninocc = 0.0;
                double tTotalQvSzn_occ = 0.0;
                double tTotalQvRchauffage = 0.0;
                double tTotalQvRzninocc = 0.0;
                double tTotalQvR_zn_occ = 0.0;

                foreach (var aTemp_Bouche_Conduit in aBouche_Conduit_Collection)
                {
                    var tBouche_Conduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aTemp_Bouche_Conduit.Index);

                    if (tBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage)
                    {
                        tTotalQvSchauffage += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_CH_dep;
                        tTotalQvSzninocc += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_inocc;
                        tTotalQvSzn_occ += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Soufflage).Qv_souf_ZN_dep_occ;
                    }
                    if (tBouche_Conduit is COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris)
                    {
                        tTotalQvRchauffage += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_CH_dep;
                        tTotalQvRzninocc += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_inocc;
                        tTotalQvR_zn_occ += (tBouche_Conduit as COMETH.Data.Entree.Ven.Data_Bouche_Conduit.COMETH_Data_Bouche_Conduit_Repris).Qv_rep_ZN_dep_occ;
                    }
                }

                // The comparisons use the raw input fan powers, so a residential DAC unit, whose
                // neutral-zone powers were not copied, is still checked against what was entered.
                if (a_RT_Data_Ven_Meca.Pvent_souf_CH != 0 && tTotalQvSchauffage == 0)
                    throw new Extensions.InputDataException("CTA: la somme des débits de soufflage en mode actif est nulle alors que la puissance de ventilateur de soufflage est non-nulle");
                if (a_RT_Data_Ven_Meca.Pvent_souf_ZN_inocc != 0 && tTotalQvSzninocc == 0)
                    throw new Extensions.InputDataException("CTA: la somme des débits de soufflage en zone neutre en inoccupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle");
                if (a_RT_Data_Ven_Meca.Pvent_souf_ZN_occ != 0 && tTotalQvSzn_occ == 0)
                    throw new Extensions.InputDataException("CTA: la somme des débits de soufflage en zone neutre en occupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle");
                if (a_RT_Data_Ven_Meca.Pvent_rep_CH != 0 && tTotalQvRchauffage == 0)
                    throw new Extensions.InputDataException("CTA: la somme des débits de reprise en mode actif est nulle alors que la puissance de ventilateur de reprise est non-nulle");
                if (a_RT_Data_Ven_Meca.Pvent_rep_ZN_inocc != 0 && tTotalQvRzninocc == 0)
                    throw new Extensions.InputDataException("CTA: la somme des débits de reprise en zone neutre en inoccupation est nulle alors que la puissance de ventilateur de reprise est non-nulle");
                if (a_RT_Data_Ven_Meca.Pvent_rep_ZN_occ != 0 && tTotalQvR_zn_occ == 0)
                    throw new Extensions.InputDataException("CTA: la somme des débits de reprise en zone neutre en occupation est nulle alors que la puissance de ventilateur de reprise est non-nulle");
                // Beyond the power-based checks, the occupied neutral-zone supply flow summed over
                // all bouches must be non-zero for every central air handler. An air handler with
                // no supply bouches therefore always fails here.
                if (tTotalQvSzn_occ == 0)
                {
                    throw new Extensions.InputDataException("CTA: la somme des débits de soufflage en zone neutre en occupation correspond au débit d'hygiène, elle ne peut pas être nulle.");
                }
            }


            // Callers receive the fully populated subtype typed as the common base class. Side
            // effects on the shared bouche collection (leak scaling, emitter flags) have already
            // been applied at this point.
            return toReturn;
        }
        #endregion

        #endregion
    }
}
