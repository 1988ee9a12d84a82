/*
 * Converts an RT mechanical ventilation record into the matching COMETH engine data object. The
 * object type comes from the calculation mode and, for Th_C and Th_EC, from the ventilation type.
 * Along the way it rejects invalid combinations with RT_Data_Exception, derives fan powers from
 * occupied/unoccupied or peak/base inputs depending on the typology, and scales the exchanger
 * efficiency by certificate and sensitivity study. Each entry of the system's bouche list is
 * resolved by Index in the shared all_Bouche_Conduit_Collection, and some branches write back into
 * those shared elements, changing leak flows or emitter flags that later code sees. The result is
 * null when the ventilation type matches none of the four handled kinds.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Entree.Ven;
using COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique;
using RT2012.Typologie;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;


namespace RT2012.Prepro_RT
{
    partial class Prepro_RT
    {
        /// <summary>
        /// Builds one COMETH ventilation object. aBouche_Conduit_Collection lists the bouches
        /// attached to this system. Each entry's Index fetches the COMETH bouche from
        /// all_Bouche_Conduit_Collection, and that element's concrete type (Repris or Soufflage)
        /// decides which fan powers and validations apply. Calculation modes other than the five
        /// handled ones end in NotSupportedException.
        /// </summary>
        internal COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique Convert_Data(RT_Data_Ventilation_Mecanique a_RT_Data_Ven_Meca, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, RT_Data_Bouche_Conduit_Collection aBouche_Conduit_Collection, COMETH.COMETH_Data_Bouche_Conduit_Collection all_Bouche_Conduit_Collection)
        {
            // Stays null when Th_C/Th_EC is requested with a Type_Ventilation_Mecanique that none
            // of the four branches handles. The method then returns null, and the final
            // double-flux/DAC flow check does not apply to such a type.
            COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Ventilation_Mecanique data_ventilation_mecanique = null;

            // The mode alone decides between a fixed exchanger object (Th_B, Th_EB, Tic_ref) and a
            // full conversion of the input record (Th_C, Th_EC).
            switch (a_Mode)
            {
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Tic_ref:
                    {
                        // These modes ignore the RT input entirely. Every call yields an exchanger
                        // object with Index 1 and Epsilon 0.5, without reading the bouche
                        // collections or running any validation.
                        data_ventilation_mecanique = new COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Echangeur_BBIO();
                        ((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Echangeur_BBIO)data_ventilation_mecanique).Index = 1;
                        ((COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique.COMETH_Data_Echangeur_BBIO)data_ventilation_mecanique).Epsilon = 0.5;
                    }
                    break;
                // Th_C and Th_EC dispatch on Type_Ventilation_Mecanique through an if/else chain,
                // so at most one branch builds the object. This path is the only one that reads
                // the input record and the bouche collections.
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                    {
                        #region VMC simple flux
                        // Only this simple flux branch fills a per-zone Cvent array. The double
                        // flux, DAC and DAV branches set separate reprise and soufflage fan power
                        // fields instead.
                        if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Vmc_simple_flux)
                        {
                            #region VMC simple flux
                            // Simple flux copies identifiers and the climatic well id, then
                            // computes two fan power figures and spreads them over the zones
                            // through IndVentZone.
                            data_ventilation_mecanique = new COMETH_Data_VMC_Simple_Flux();

                            ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Index = a_RT_Data_Ven_Meca.Index;
                            ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                            ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;


                            #region définition des pdims en fonction des types d'utilisation
                            // Slot 0 holds the unoccupied figure and slot 1 the occupied one; the
                            // zone loop below chooses between them. Both stay 0 when the first
                            // bouche is neither a reprise nor a soufflage type.
                            double[] tabPdims = new double[2];//0=inocc 1=occ

                            // Non-residential typologies take occupied and unoccupied powers
                            // straight from the input. Residential ones derive a single weekly
                            // average from peak and base powers and use it for both slots.
                            if (!(aTypologie_Base is Typologie_Residentiel))
                            {
                                #region dims commercial
                                // A non-residential simple flux system with no bouche is rejected
                                // before the first element is read.
                                if (aBouche_Conduit_Collection.Count == 0)
                                { throw new RT_Data_Exception("Un système de ventilation simple flux doit être connecté au minimum à une une bouche conduit"); }
                                // Only the first bouche's type chooses between reprise and
                                // soufflage powers. Later bouches in the list do not influence
                                // tabPdims in this branch.
                                var vTypeBoucheConduit = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);

                                if (vTypeBoucheConduit is COMETH_Data_Bouche_Conduit_Repris)
                                {
                                    tabPdims[0] = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                                    tabPdims[1] = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                                }
                                else if (vTypeBoucheConduit is COMETH_Data_Bouche_Conduit_Soufflage)
                                {
                                    tabPdims[0] = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                                    tabPdims[1] = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                                }

                                // Low pressure is accepted only for residential typologies. Here
                                // it raises RT_Data_Exception after tabPdims has been filled, and
                                // the partly built object goes out of scope with the exception.
                                if (a_RT_Data_Ven_Meca.Niveau_Pression == E_Niveau_Pression.Basse_Pression)
                                { throw new RT_Data_Exception("Une ventilation basse pression ne peut être utilisée que dans un bâtiment de type résidentiel"); }
                                #endregion
                            }
                            else
                            {
                                #region dims résidentiel

                                // h is the length of the weekly cycle and serves as the
                                // denominator of the peak/base weighting below.
                                double h = 168;//168 heures par semaine.

                                double[] pointeParStrategieRégulation = { 14, 7 };// [E_Regl_Consommation] 0=Reg1 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 1 (=> période de pointe à 14h/semaine pour les simulation conventionnelles). 1=Reg2 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 2 (=> période de pointe à 7h/semaine pour les simulation conventionnelles).

                                // The peak duration starts from the first bouche's strategy, or 0
                                // when the list is empty, and the loop keeps the largest value.
                                // Type_Regul_Res cast to int indexes a two-entry table, so it must
                                // be 0 or 1. With bouches on strategies 1 and 0, pt goes 7, then
                                // max(14, 7) = 14. pt ends at 14 whenever any bouche uses strategy
                                // 0, otherwise at 7.
                                double pt = aBouche_Conduit_Collection.Count > 0 ? pointeParStrategieRégulation[(int)aBouche_Conduit_Collection[0].Type_Regul_Res] : 0;// Periode de pointe (en heures par semaine).

                                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                                {
                                    pt = Math.Max(pointeParStrategieRégulation[(int)item.Type_Regul_Res], pt);
                                }
                                // Low pressure in a residential building rescales the leak flow of
                                // every reprise bouche attached to this system and forbids any
                                // soufflage bouche. With an empty list the loop does nothing, and
                                // the count check below throws.
                                if (a_RT_Data_Ven_Meca.Niveau_Pression == E_Niveau_Pression.Basse_Pression)
                                {
                                    // Every typology test assigns the same 40, so this numerator
                                    // never varies with the typology; only the denominator below
                                    // does.
                                    double dpFusMoy_avgMAI_MaisonInd = 40; //pdims pour résidentiel sans conduit reprise
                                    if (aTypologie_Base is Typologie_Maison_Individuelle)
                                    {
                                        dpFusMoy_avgMAI_MaisonInd = 40;
                                    }
                                    else if (aTypologie_Base is RT2012.Typologie.Typologie_Residentiel_Collectif)
                                    {
                                        dpFusMoy_avgMAI_MaisonInd = 40;
                                    }
                                    // This becomes 160 for collective housing and stays 80
                                    // otherwise, which covers individual houses and any other
                                    // residential typology.
                                    double dpFusMoy_avgRTFloor_MaisonInd = 80;
                                    if (aTypologie_Base is Typologie_Maison_Individuelle)
                                    {
                                        dpFusMoy_avgRTFloor_MaisonInd = 80;
                                    }
                                    else if (aTypologie_Base is RT2012.Typologie.Typologie_Residentiel_Collectif)
                                    {
                                        dpFusMoy_avgRTFloor_MaisonInd = 160;
                                    }
                                    foreach (RT_Data_Bouche_Conduit sub_Bouche_Conduit in aBouche_Conduit_Collection)
                                    {
                                        double exposant = 2.0 / 3.0;
                                        // The correction is (40/x)^(2/3). For an individual house
                                        // it is 0.5^(2/3) ≈ 0.63, and for collective housing
                                        // 0.25^(2/3) ≈ 0.397. It is recomputed for each bouche but
                                        // depends only on the typology.
                                        double facteur_Corr_DpFus_GlobVP = Math.Pow(dpFusMoy_avgMAI_MaisonInd, exposant) / Math.Pow(dpFusMoy_avgRTFloor_MaisonInd, exposant);
                                        var subtmp = all_Bouche_Conduit_Collection.GetElementAtIndex(sub_Bouche_Conduit.Index);
                                        // The product is assigned back to Qv_rep_fuites of the
                                        // looked-up element, not to a local. Each call of this
                                        // conversion therefore multiplies whatever value that
                                        // element currently holds.
                                        if (subtmp is COMETH_Data_Bouche_Conduit_Repris)
                                        {
                                            ((COMETH_Data_Bouche_Conduit_Repris)subtmp).Qv_rep_fuites = ((COMETH_Data_Bouche_Conduit_Repris)subtmp).Qv_rep_fuites * facteur_Corr_DpFus_GlobVP;
                                        }
                                        else if (subtmp is COMETH_Data_Bouche_Conduit_Soufflage)
                                            throw new RT_Data_Exception("Une basse pression ne peut pas être de type soufflage", sub_Bouche_Conduit, "Type_Bouche_Conduit");
                                    }
                                }

                                // This check runs after the low-pressure loop and after pt was
                                // computed with its 0 fallback. It is what finally rejects an
                                // empty list in the residential simple flux case.
                                if (aBouche_Conduit_Collection.Count == 0)
                                { throw new RT_Data_Exception("Un système de ventilation double flux doit être connecté au minimum à une une bouche conduit"); }

                                // As in the commercial case, the first bouche's type selects
                                // reprise or soufflage powers. If it matches neither type, both
                                // slots stay at 0.
                                var firstOrDefault = all_Bouche_Conduit_Collection.GetElementAtIndex(aBouche_Conduit_Collection[0].Index);
                                if (firstOrDefault is COMETH_Data_Bouche_Conduit_Repris)
                                {
                                    // Weekly average: peak power for pt hours and base power for
                                    // the remaining h − pt hours. With Pvent_pointe_rep 60,
                                    // Pvent_base_rep 30 and pt 14, the result is (60×14 +
                                    // 30×154)/168 = 5460/168 = 32.5. The same value goes into both
                                    // slots, so residential zones get no occupied/unoccupied
                                    // difference.
                                    tabPdims[0] = ((a_RT_Data_Ven_Meca.Pvent_pointe_rep * pt) + (a_RT_Data_Ven_Meca.Pvent_base_rep * (h - pt))) / h;
                                    tabPdims[1] = tabPdims[0];
                                }
                                else if (firstOrDefault is COMETH_Data_Bouche_Conduit_Soufflage)
                                {
                                    tabPdims[0] = ((a_RT_Data_Ven_Meca.Pvent_pointe_souf * pt) + (a_RT_Data_Ven_Meca.Pvent_base_souf * (h - pt))) / h;
                                    tabPdims[1] = tabPdims[0];
                                }
                                #endregion
                            }
                            #endregion

                            #region définition des pdims en fonction des zones du bâtiment
                            // Each zone receives tabPdims[IndVentZone[v]], so every IndVentZone
                            // entry must be 0 or 1, and Cvent must have at least
                            // IndVentZone.Length slots. A zone marked 1 gets the occupied power
                            // and a zone marked 0 the unoccupied one.
                            for (uint v = 0; v < aTypologie_Base.IndVentZone.Length; ++v)
                            {
                                ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Cvent[v] = tabPdims[aTypologie_Base.IndVentZone[v]];
                            }
                            #endregion

                            ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                            // CopyTo writes into the arrays already held by the new object,
                            // starting at index 0. Each destination must be at least as long as
                            // its source or CopyTo throws. The same requirement holds for the
                            // identical copies in the other branches.
                            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Param_Rafnoc_Ete, 0);
                            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Param_Rafnoc_MiSaison, 0);
                            ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                            ((COMETH_Data_VMC_Simple_Flux)data_ventilation_mecanique).Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                            #endregion
                        }
                        #endregion

                        #region vmc double flux
                        else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.Vmc_double_flux)
                        {
                            #region VMC double flux
                            // Double flux copies identifiers, exchanger and bypass settings, then
                            // sets four separate fan powers rather than a per-zone array.
                            data_ventilation_mecanique = new COMETH_Data_VMC_Double_Flux();

                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Index = a_RT_Data_Ven_Meca.Index;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Name = a_RT_Data_Ven_Meca.Name;

                            // Epsilon is scaled by a factor picked by the certificate enum's
                            // integer value, which must be 0, 1 or 2. For example, an input of
                            // 0.75 with factor 0.9 gives 0.675.
                            double[] facteur = { 0.8, 0.9, 1.0 };
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon = (a_RT_Data_Ven_Meca.Epsilon) * facteur[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
                            // Without a certificate, the scaled efficiency is capped at 0.5 before
                            // the sensitivity adjustment. A later ×1.15 can therefore still raise
                            // it to 0.575.
                            if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == Extensions.RT_Certificat_Efficacite_Echangeur.Sans_Certif)
                            {
                                double epsilon_max = 0.5;
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon = Math.Min(((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon, epsilon_max);
                            }
                            // Sensitivity studies raise or lower efficiency by 15%; other study
                            // types leave it unchanged. Starting from 0.9, Amelio gives 1.035,
                            // which the next step clamps.
                            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon *= 1.15;
                            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon *= 0.85;
                            // This clamp is the last change to Epsilon, so the stored efficiency
                            // never exceeds 1.
                            if (((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon > 1)
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Epsilon = 1;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.Oui;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;

                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).UA = a_RT_Data_Ven_Meca.UA;

                            // Non-residential: reprise and soufflage fan powers for occupied and
                            // unoccupied periods are copied unchanged.
                            if (!(aTypologie_Base is Typologie_Residentiel))
                            {
                                #region dims commercial
                                        ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                                        ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                                        ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                                        ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                                #endregion
                            }
                            else
                            {
                                #region dims résidentiel


                                double h = 168;//168 heures par semaine.

                                double[] pointeParStrategieRégulation = { 14, 7 };// [E_Regl_Consommation] 0=Reg1 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 1 (=> période de pointe à 14h/semaine pour les simulation conventionnelles). 1=Reg2 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 2 (=> période de pointe à 7h/semaine pour les simulation conventionnelles).

                                // The first bouche is read without a count check, so this
                                // residential path needs at least one attached bouche. pt follows
                                // the simple flux rule. Both the reprise and the soufflage
                                // averages are computed whatever the bouche types, and each is
                                // also copied into the matching occupied field.
                                double pt = pointeParStrategieRégulation[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];// Periode de pointe (en heures par semaine).

                                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                                {
                                    pt = Math.Max(pointeParStrategieRégulation[(int)item.Type_Regul_Res], pt);
                                }

                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventinocc_rep = ((a_RT_Data_Ven_Meca.Pvent_pointe_rep * pt) + (a_RT_Data_Ven_Meca.Pvent_base_rep * (h - pt))) / h;
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventocc_rep = ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventinocc_rep;
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventinocc_souf = ((a_RT_Data_Ven_Meca.Pvent_pointe_souf * pt) + (a_RT_Data_Ven_Meca.Pvent_base_souf * (h - pt))) / h;
                                ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventocc_souf = ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pventinocc_souf;
                                #endregion
                            }
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Param_Rafnoc_Ete, 0);
                            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Param_Rafnoc_MiSaison, 0);
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                            ((COMETH_Data_VMC_Double_Flux)data_ventilation_mecanique).Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                            #endregion
                        }
                        #endregion

                        #region DAC
                        else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAC)
                        {
                            #region Centrale Double flux DAC
                            // Rejects the input before any object is built when pre-heating and
                            // pre-cooling are both on and the pre-heating outdoor threshold
                            // exceeds the pre-cooling one; equal thresholds pass. If either is
                            // off, the thresholds are not compared.
                            if (a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.Oui && a_RT_Data_Ven_Meca.T_ex_prechaud > a_RT_Data_Ven_Meca.T_ex_prefroid)
                            { throw new RT_Data_Exception("Une température extérieure de préchaud doit être inférieure à une température extérieure de préfroid", a_RT_Data_Ven_Meca, "T_ex_prefroid & T_ex_prechaud"); }

                            // DAC repeats the double flux efficiency scaling, clamping and bypass
                            // copying, then adds regulation, anti-freeze, pre-heating, pre-cooling
                            // and humidification settings.
                            data_ventilation_mecanique = new COMETH_Data_Centrale_Double_Flux_DAC();

                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Index = a_RT_Data_Ven_Meca.Index;

                            double[] facteur = { 0.8, 0.9, 1.0 };
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon = (a_RT_Data_Ven_Meca.Epsilon) * facteur[(int)a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur];
                            if (a_RT_Data_Ven_Meca.Certificat_Efficacite_Echangeur == Extensions.RT_Certificat_Efficacite_Echangeur.Sans_Certif)
                            {
                                double epsilon_max = 0.5;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon = Math.Min(((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon, epsilon_max);

                            }
                            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Amelio)
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon *= 1.15;
                            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Penal)
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon *= 0.85;
                            if (((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon > 1)
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Epsilon = 1;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Is_ByPass = a_RT_Data_Ven_Meca.Is_ByPass == Extensions.RT_Oui_Non.Oui;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ext_bp_ete = a_RT_Data_Ven_Meca.T_ext_bp_ete;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ext_bp_hiver = a_RT_Data_Ven_Meca.T_ext_bp_hiver;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_int_bp_ete = a_RT_Data_Ven_Meca.T_int_bp_ete;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_int_bp_hiver = a_RT_Data_Ven_Meca.T_int_bp_hiver;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Id_Puits_Climatique = a_RT_Data_Ven_Meca.Id_Puits_Climatique;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Type_CTA_DAC = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_CTA_DAC)a_RT_Data_Ven_Meca.Type_CTA_DAC;

                            #region Type_Regulation

                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Type_Regulation = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Regulation)a_RT_Data_Ven_Meca.Type_Regulation;

                            #endregion

                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_aux_AN = a_RT_Data_Ven_Meca.T_aux_AN;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ENF = a_RT_Data_Ven_Meca.T_ENF;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Type_Echangeur = a_RT_Data_Ven_Meca.Type_Echangeur;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Type_Echangeur_Detaille = a_RT_Data_Ven_Meca.Type_Echangeur_Detaille;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).UA = a_RT_Data_Ven_Meca.UA;
                            // With anti-freeze on, the status selects a fixed T_sec_h_rep_LIM or
                            // the user's value. A status outside the four listed leaves the field
                            // at whatever the new object holds. With anti-freeze off, -100 is
                            // stored.
                            if (a_RT_Data_Ven_Meca.Is_Antigel == Extensions.RT_Oui_Non.Oui)
                            {
                                switch (a_RT_Data_Ven_Meca.Statut_Regulation_Antigel)
                                {
                                    case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.Limitation_glycol:
                                        {
                                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_sec_h_rep_LIM = +5.0;
                                        }
                                        break;
                                    case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.Antigel_haut:
                                        {
                                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_sec_h_rep_LIM = -5.0;
                                        }
                                        break;
                                    case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.Antigel_bas:
                                        {
                                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_sec_h_rep_LIM = 0.0;
                                        }
                                        break;
                                    case Extensions.Interfaces_Extension.Enums.RT_Statut_Regulation_Antigel.Fixé_par_utilisateur:
                                        {
                                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_sec_h_rep_LIM = a_RT_Data_Ven_Meca.T_sec_h_rep_LIM;
                                        }
                                        break;
                                }
                            }
                            else
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_sec_h_rep_LIM = -100.0;
                            }
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).P_elec_ech = a_RT_Data_Ven_Meca.P_elec_ech;
                            // When pre-heating is off, its setpoint and outdoor threshold receive
                            // fixed values (-100 and 0) instead of the input's, so input values
                            // for a disabled pre-heater have no effect.
                            if (a_RT_Data_Ven_Meca.Is_Prechaud == Extensions.RT_Oui_Non.Oui)
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ex_prechaud = a_RT_Data_Ven_Meca.T_ex_prechaud;
                            }
                            else
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_cons_prechaud = -100.0;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ex_prechaud = 0.0;
                            }

                            // Likewise, a disabled pre-cooler gets 100, 0 and 0 for its setpoint,
                            // outdoor threshold and Theta_dim_fr, overriding whatever the input
                            // holds.
                            if (a_RT_Data_Ven_Meca.Is_Prefroid == Extensions.RT_Oui_Non.Oui)
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ex_prefroid = a_RT_Data_Ven_Meca.T_ex_prefroid;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;
                            }
                            else
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_cons_prefroid = 100.0;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).T_ex_prefroid = 0.0;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Theta_dim_fr = 0.0;
                            }

                            // W_cons is passed through only when Is_ChaudHR is Oui and forced to 0
                            // otherwise; the DAV branch applies the same rule.
                            if (a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.Oui)
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).W_cons = a_RT_Data_Ven_Meca.W_cons;
                            }
                            else
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).W_cons = 0;
                            }
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Type_Humidification = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Humidification)a_RT_Data_Ven_Meca.Type_Humidification;

                            // Fan powers follow the double flux rules: a direct copy for
                            // non-residential typologies, and for residential ones a weekly
                            // peak/base average written to both the occupied and unoccupied
                            // fields.
                            if (!(aTypologie_Base is Typologie_Residentiel))
                            {
                                #region dims commercial
                                        ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventinocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                                        ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventocc_rep = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                                        ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventinocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                                        ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventocc_souf = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                                #endregion
                            }
                            else
                            {
                                #region dims résidentiel

                                // [E_Regl_Consommation] 0=Reg1 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 1 (=> période de pointe à 14h/semaine pour les simulation conventionnelles).
                                // 1 = Reg2 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 2 (=> période de pointe à 7h/semaine pour les simulation conventionnelles).

                                double h = 168;//168 heures par semaine.
                                double[] pointeParStrategieRégulation = { 14, 7 };// [E_Regl_Consommation] 0=Reg1 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 1 (=> période de pointe à 14h/semaine pour les simulation conventionnelles). 1=Reg2 - reduction du débit de ventilation pendant un créneau horaire inscrit dans la grille 2 (=> période de pointe à 7h/semaine pour les simulation conventionnelles).

                                // As in double flux, the first bouche is indexed without a count
                                // check, so a residential DAC needs at least one bouche. Example:
                                // with every bouche on strategy 1, pt = 7, and powers 60/30
                                // average to (60×7 + 30×161)/168 = 5250/168 = 31.25.
                                double pt = pointeParStrategieRégulation[(int)aBouche_Conduit_Collection[0].Type_Regul_Res];// Periode de pointe (en heures par semaine).

                                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                                {
                                    pt = Math.Max(pointeParStrategieRégulation[(int)item.Type_Regul_Res], pt);
                                }

                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventinocc_rep = ((a_RT_Data_Ven_Meca.Pvent_pointe_rep * pt) + (a_RT_Data_Ven_Meca.Pvent_base_rep * (h - pt))) / h;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventocc_rep = ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventinocc_rep;//C'est inocc cor meteo identique pour les deux
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventinocc_souf = ((a_RT_Data_Ven_Meca.Pvent_pointe_souf * pt) + (a_RT_Data_Ven_Meca.Pvent_base_souf * (h - pt))) / h;
                                ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventocc_souf = ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pventinocc_souf;//C'est inocc cor meteo identique pour les deux
                                #endregion
                            }
                            // If any attached bouche has Have_Emetteur set, the search stops at
                            // the first one found. The next loop then sets the flag on every
                            // attached bouche in the shared collection, so the flag becomes
                            // all-or-nothing across this system's bouches.
                            bool bIsRadiator = false;
                            foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                            {
                                var xValueALL_Bouche_Conduit_Collection = all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index);
                                if (xValueALL_Bouche_Conduit_Collection.Have_Emetteur)
                                {
                                    bIsRadiator = true;
                                    break;
                                }
                            }
                            if (bIsRadiator)
                            {
                                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                                {
                                    all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index).Have_Emetteur = true;
                                }
                            }
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Param_Rafnoc_Ete, 0);
                            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Param_Rafnoc_MiSaison, 0);
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                            ((COMETH_Data_Centrale_Double_Flux_DAC)data_ventilation_mecanique).Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                            #endregion
                        }
                        #endregion

                        #region DAV
                        else if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == Extensions.RT_Type_Ven_Meca.CTA_DAV)
                        {
                            #region Centrale Double flux DAV
                            // DAV takes temperatures and fan powers directly. It applies no
                            // efficiency scaling, no typology split and no exchanger data, and it
                            // validates its duct flows before storing them.
                            data_ventilation_mecanique = new COMETH_Data_Centrale_Double_Flux_DAV();
                            // Both maximum duct flows are divided by this before storage; an input
                            // of 1800 is stored as 0.5.
                            double cUnits = 3600.0;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Index = a_RT_Data_Ven_Meca.Index;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Id_Et = a_RT_Data_Ven_Meca.Id_Et;
                            if (a_RT_Data_Ven_Meca.Is_ChaudHR == Extensions.RT_Oui_Non.Oui)
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).W_cons = a_RT_Data_Ven_Meca.W_cons;
                            }
                            else
                            {
                                ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).W_cons = 0;
                            }
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Type_Humidification = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Humidification)a_RT_Data_Ven_Meca.Type_Humidification;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).T_cons_prechaud = a_RT_Data_Ven_Meca.T_cons_prechaud;
                            // A pre-cooling setpoint above 20 is rejected; exactly 20 passes. The
                            // check runs before T_cons_prefroid is stored, and the message
                            // includes the object's Name and Index.
                            if (a_RT_Data_Ven_Meca.T_cons_prefroid > 20)
                                throw new RT_Data_Exception(@"La température de consigne de soufflage de la DAV T_cons_prefroid est trop élevée. Elle ne peut ainsi pas assurer les besoins de refroidissement du calcul règlementaire sur certains pas de temps." + "\n" + "Nom de l'objet : " + a_RT_Data_Ven_Meca.Name + "\n" + "Id : " + a_RT_Data_Ven_Meca.Index.ToString());
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).T_cons_prefroid = a_RT_Data_Ven_Meca.T_cons_prefroid;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).T_ENC = a_RT_Data_Ven_Meca.T_ENC;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).T_ext_T_AN = a_RT_Data_Ven_Meca.T_ext_T_AN;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).T_extref = a_RT_Data_Ven_Meca.T_extref;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Theta_dim_fr = a_RT_Data_Ven_Meca.Theta_dim_fr;

                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Pvent_rep_inocc = a_RT_Data_Ven_Meca.Pvent_rep_inocc;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Pvent_rep_occ = a_RT_Data_Ven_Meca.Pvent_rep_occ;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Pvent_souf_inocc = a_RT_Data_Ven_Meca.Pvent_souf_inocc;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Pvent_souf_occ = a_RT_Data_Ven_Meca.Pvent_souf_occ;
                            #region Valider débit max des conduits de soufflage
                            // Both maximum duct flows must be non-zero before the division. Only
                            // an exact zero is tested here.
                            if (a_RT_Data_Ven_Meca.Q_souf_cond_max_occ == 0)
                            {
                                throw new RT_Data_Exception(@"Le débit de soufflage des conduits maximal en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Q_souf_cond_max_occ");
                            }
                            if (a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc == 0)
                            {
                                throw new RT_Data_Exception(@"Le débit de soufflage des conduits maximal en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Q_souf_cond_max_inocc");
                            }

                            #endregion
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Q_souf_cond_max_occ = a_RT_Data_Ven_Meca.Q_souf_cond_max_occ / cUnits;  // Il y a un facteur 3600 a cause de Cterme_occ qui est calculé à la simulation par heure
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Q_souf_cond_max_inocc = a_RT_Data_Ven_Meca.Q_souf_cond_max_inocc / cUnits;  // Il y a un facteur 3600 a cause de Cterme_occ qui est calculé à la simulation par heure
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Type_Ventilateur = (COMETH.Moteur.Ven.Ventilation_Mecanique.E_Type_Ventilateur_DAV)a_RT_Data_Ven_Meca.Type_Ventilateur;

                            // For each attached bouche, a reprise bouche needs non-zero occupied
                            // and unoccupied CH reprise flows, and a soufflage bouche needs
                            // non-zero CH soufflage flows. The flows come from the RT entry, while
                            // the type comes from the shared COMETH element. Errors point at the
                            // system record, not at the bouche.
                            bool bIsRadiator = false;
                            foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                            {
                                var subALL_Bouche_Conduit_Collection = all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index);
                                if (subALL_Bouche_Conduit_Collection is COMETH_Data_Bouche_Conduit_Repris)
                                {
                                    if (item.Qv_rep_CH_occ == 0)
                                    {
                                        throw new RT_Data_Exception(@"Le débit de reprise pour le préchauffage en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_rep_CH_occ");
                                    }
                                    if (item.Qv_rep_CH_inocc == 0)
                                    {
                                        throw new RT_Data_Exception(@"Le débit de reprise pour le préchauffage en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_rep_CH_inocc");
                                    }
                                }
                                if (subALL_Bouche_Conduit_Collection is COMETH_Data_Bouche_Conduit_Soufflage)
                                {
                                    if (item.Qv_souf_CH_occ == 0)
                                    {
                                        throw new RT_Data_Exception(@"Le débit de soufflage pour le préchauffage en occupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_souf_CH_occ");
                                    }
                                    if (item.Qv_souf_CH_inocc == 0)
                                    {
                                        throw new RT_Data_Exception(@"Le débit de soufflage pour le préchauffage en inoccupation ne peut pas être nul", a_RT_Data_Ven_Meca, "Qv_souf_CH_inocc");
                                    }
                                }

                                // This lookup repeats the one above for the same Index. Breaking
                                // on the first emitter also ends the flow checks, so bouches after
                                // it are not validated in this loop. The emitter propagation that
                                // follows matches the DAC branch.
                                var xValueALL_Bouche_Conduit_Collection = all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index);
                                if (xValueALL_Bouche_Conduit_Collection.Have_Emetteur)
                                {
                                    bIsRadiator = true;
                                    break;
                                }
                            }
                            if (bIsRadiator)
                            {
                                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                                {
                                    all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index).Have_Emetteur = true;
                                }
                            }
                            // With night cooling enabled, this system's reprise and soufflage
                            // night-cooling flows are summed, and each total must lie in (0.5 × Q,
                            // Q]. Q is the stored Q_souf_cond_max_occ, after the 3600 division.
                            // Example: an input of 3600 gives Q = 1, so totals of 0.5 or less, or
                            // above 1, throw.
                            if (a_RT_Data_Ven_Meca.Is_Rafnoc != Extensions.RT_Type_Rafnoc.SansRafnoc)
                            {
                                double SumReprise = 0.0;
                                double SumSoufflage = 0.0;
                                foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                                {
                                    // Only bouches whose Id_Systeme_Mecanique equals this system's
                                    // Index add to the sums; other entries in the list are
                                    // skipped.
                                    if (item.Id_Systeme_Mecanique == a_RT_Data_Ven_Meca.Index)
                                    {
                                        var subALL_Bouche_Conduit_Collection = all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index);
                                        if (subALL_Bouche_Conduit_Collection is COMETH_Data_Bouche_Conduit_Repris)
                                        {
                                            SumReprise += ((subALL_Bouche_Conduit_Collection as COMETH_Data_Bouche_Conduit_Repris)).Qrep_rafnoc;
                                        }
                                        else if (subALL_Bouche_Conduit_Collection is COMETH_Data_Bouche_Conduit_Soufflage)
                                        {
                                            SumSoufflage += ((subALL_Bouche_Conduit_Collection as COMETH_Data_Bouche_Conduit_Soufflage)).Qsouf_rafnoc;
                                        }
                                    }
                                }
                                // The reprise total is compared by its absolute value, so a
                                // negative sum is tested by magnitude. The soufflage total is used
                                // exactly as summed.
                                SumReprise = Math.Abs(SumReprise);//La norme spécifie des bornes entre 0.5 et 1.
                                // Each bound test is written as a negated range, so a NaN total
                                // also fails and throws.
                                if (!(SumReprise > 0.5 * ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Q_souf_cond_max_occ
                                    && SumReprise <= ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Q_souf_cond_max_occ))
                                {
                                    throw new RT_Data_Exception("Le Débit volumique total spécifique repris le dispositif de ventilation en présence de rafraichissement nocturne, est en dehors des bornes définies");
                                }
                                if (!(SumSoufflage > 0.5 * ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Q_souf_cond_max_occ
                                    && SumSoufflage <= ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Q_souf_cond_max_occ))
                                {
                                    throw new RT_Data_Exception("Le Débit volumique total spécifique soufflé le dispositif de ventilation en présence de rafraichissement nocturne, est en dehors des bornes définies");
                                }
                            }

                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Is_Rafnoc = (int)a_RT_Data_Ven_Meca.Is_Rafnoc;
                            a_RT_Data_Ven_Meca.Param_Rafnoc_Ete.CopyTo(((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Param_Rafnoc_Ete, 0);
                            a_RT_Data_Ven_Meca.Param_Rafnoc_MiSaison.CopyTo(((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Param_Rafnoc_MiSaison, 0);
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Pvent_rafnoc_rep = a_RT_Data_Ven_Meca.Pvent_rafnoc_rep;
                            ((COMETH_Data_Centrale_Double_Flux_DAV)data_ventilation_mecanique).Pvent_rafnoc_souf = a_RT_Data_Ven_Meca.Pvent_rafnoc_souf;
                            #endregion
                        }
                        #endregion

                        #region Vérification Pventxxocc_souf ne sont pas nuls si les débits sont non nuls
                        // After the branch, double flux and DAC systems check that a non-zero
                        // soufflage fan power is matched by a non-zero total of nominal soufflage
                        // flows, for occupied and unoccupied periods separately. Simple flux and
                        // DAV skip this check.
                        if (a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT2012.Extensions.RT_Type_Ven_Meca.Vmc_double_flux || 
                            a_RT_Data_Ven_Meca.Type_Ventilation_Mecanique == RT2012.Extensions.RT_Type_Ven_Meca.CTA_DAC)
                        {
                            double QdvNomOccTotal = 0;
                            double QdvNomInOccTotal = 0;
                            // Only soufflage bouches add to the totals. Qv_souf_dep_occ and
                            // Qv_souf_dep_inocc are read from the shared COMETH elements, not from
                            // the RT entries.
                            foreach (RT_Data_Bouche_Conduit item in aBouche_Conduit_Collection)
                            {
                                var _item = all_Bouche_Conduit_Collection.GetElementAtIndex(item.Index);
                                if (_item is COMETH_Data_Bouche_Conduit_Soufflage)
                                {
                                    QdvNomOccTotal += ((COMETH_Data_Bouche_Conduit_Soufflage)_item).Qv_souf_dep_occ;
                                    QdvNomInOccTotal += ((COMETH_Data_Bouche_Conduit_Soufflage)_item).Qv_souf_dep_inocc;
                                }
                            }

                            // Zero power with zero flow passes, as does non-zero flow with zero
                            // power; only non-zero power over a zero flow total throws. The two
                            // periods are checked independently.
                            if (a_RT_Data_Ven_Meca.Pvent_souf_occ != 0 && QdvNomOccTotal == 0)  //réseau de soufflage de débit nul avec puissance nulle, ok
                                throw new RT_Data_Exception(@"Centrale double-flux ou DAC: la somme des débits de soufflage en occupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en occupation");
                            if (a_RT_Data_Ven_Meca.Pvent_souf_inocc != 0 && QdvNomInOccTotal == 0)
                                throw new RT_Data_Exception(@"Centrale double-flux ou DAC: la somme des débits de soufflage en inoccupation est nulle alors que la puissance de ventilateur de soufflage est non-nulle en inoccupation");

                        }
                        #endregion
                    }
                    break;
                // Any mode outside Th_B, Th_EB, Tic_ref, Th_C and Th_EC is unsupported.
                default:
                    {
                        throw new NotSupportedException();
                    }
            }
            // Returns the built object, or null for an unhandled ventilation type under Th_C or
            // Th_EC.
            return data_ventilation_mecanique;
        }
    }
}
