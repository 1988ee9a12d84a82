/*
 * Converts entered ventilation inputs into COMETH calculation objects: natural aeration openings
 * and mechanical ventilation terminals with their ducts become supply and extraction entries.
 * Flows are in m3/s, with extraction negative and supply positive. Convert_Data_Aeration acts only
 * in Th_C and Th_EC modes and appends to the same Bouche_Conduit_Collection that
 * Convert_Data_Bouche_Conduit fills and then tags. Convert_Data_Bouche_Conduit works in one of two
 * ways: in Th_B, Th_EB and Tic_ref it replaces the entered terminals with one group-level
 * supply/extraction pair, and in Th_C and Th_EC it converts each entered terminal with loss
 * coefficients, duct leakage and attached emitters, following separate residential and
 * non-residential rules. Its final tagging and emitter check cover everything already in the
 * output group, so entries added by earlier calls are affected when it runs after them.
 */
using System;
using System.Linq;
using System.ComponentModel.Composition;

using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Ven;
using RT2012.Typologie;
using RT2012.Entree.Emi;
using COMETH;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        /// <summary>
        /// provisoirement en interne
        /// </summary>
        internal void Convert_Data_Aeration(RT_Data_Groupe a_RT_Data_Groupe, ref COMETH.COMETH_Data_Groupe aData_Groupe, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode)
        {
            // In any other mode nothing is added, and aData_Groupe is left as it was.
            if (a_Mode == E_Mode_de_calcul.Th_C || a_Mode == E_Mode_de_calcul.Th_EC)
            {
                // Divisor that turns m3/h inputs into m3/s, the unit of the COMETH flow fields set
                // below.
                const double COEEM = 3600;// conversion
                // Each entered aeration produces three output entries: the aeration itself, one
                // extraction entry and one supply entry, linked by Index.
                foreach (RT_Data_Aeration current_aeration in a_RT_Data_Groupe.Aeration_Collection)
                {
                    COMETH.COMETH_Data_Aeration current_aeration_data = new COMETH.COMETH_Data_Aeration();
                    current_aeration_data.Espace_Tampon_Id = current_aeration.Id_Et;

                    // Hours in a week and, of those, the hours counted at peak flow in the
                    // residential weighting below.
                    const double HC_ANNUEL = 168;
                    const double HC_PERIODE_OCCUPE = 7;
                    double[] VENT_DEBIT = new double[2]; // en m3/s

                    // Flow multiplier used by both typology formulas; it is 1.7 whatever the
                    // input.
                    double M = 0;
                    // Cf p396 RE2012 (8.4) -> TBin
                    M = 1.7;

                    if (aTypologie_Base is Typologie_Residentiel)
                    {// artic 7.2.1.1_a(1) p52 TH-BCE_2012
                        // Weekly mean of peak and base flow weighted by their hours, then scaled
                        // by M and converted. Example: Qv_pointe 120 and Qv_base 60 m3/h give
                        // (120*7 + 60*161)/168 = 62.5 m3/h; times 1.7 that is 106.25, and divided
                        // by 3600 that is about 0.0295 m3/s.
                        VENT_DEBIT[0] = M * ((current_aeration.Qv_pointe * HC_PERIODE_OCCUPE + current_aeration.Qv_base * (HC_ANNUEL - HC_PERIODE_OCCUPE)) / HC_ANNUEL) / COEEM;
                        // Residential aeration has one averaged flow, so index 0 (unoccupied) and
                        // index 1 (occupied) hold the same value.
                        VENT_DEBIT[1] = VENT_DEBIT[0];
                    }
                    else// Autres Bâtiments
                    {// article 7.2.1.1_a(2) p52 TH-BCE_2012
                        // Non-residential aeration keeps separate unoccupied (index 0) and
                        // occupied (index 1) flows, each only scaled by M and converted, with no
                        // time weighting.
                        VENT_DEBIT[0] = M * current_aeration.Qv_inocc / COEEM;
                        VENT_DEBIT[1] = M * current_aeration.Qv_occ / COEEM;
                    }

                    COMETH.COMETH_Data_Bouche_Conduit_Soufflage air_neuf = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();
                    COMETH.COMETH_Data_Bouche_Conduit_Repris air_vicie = new COMETH.COMETH_Data_Bouche_Conduit_Repris();

                    // The extraction side carries the same magnitudes negated, so supply and
                    // extraction balance; leakage is zero for aeration entries.
                    air_vicie.Qv_rep_dep_occ = -VENT_DEBIT[1];
                    air_vicie.Qv_rep_dep_inocc = -VENT_DEBIT[0];
                    air_vicie.Qv_rep_fuites = 0;

                    air_neuf.Qv_souf_dep_occ = VENT_DEBIT[1];
                    air_neuf.Qv_souf_dep_inocc = VENT_DEBIT[0];
                    air_neuf.Qv_souf_fuites = 0;

                    // The same Index ties the aeration entry to its two terminal entries in the
                    // output group.
                    current_aeration_data.Index = current_aeration.Index;
                    air_vicie.Index_Aeration = current_aeration.Index;
                    air_neuf.Index_Aeration = current_aeration.Index;

                    // Entries are appended rather than replaced, so calling this twice on one
                    // group adds them twice.
                    aData_Groupe.Aeration_Collection.Add(current_aeration_data);
                    aData_Groupe.Bouche_Conduit_Collection.Add(air_vicie);
                    aData_Groupe.Bouche_Conduit_Collection.Add(air_neuf);
                }
            }
        }

        /// <summary>
        /// Fills aData_Groupe with extraction and supply entries for the group's mechanical
        /// ventilation, plus the heating and cooling emitters and local fans attached to supply
        /// terminals. It then sets IsRelieClim on every terminal entry and requires at least one
        /// emitter in the group. Throws RT_Data_Exception for terminals with no system, emitters on
        /// extraction terminals, regulation on constant-flow air handlers or non-positive duct
        /// resistances. Throws NotSupportedException for any mode other than the five handled.
        /// </summary>
        internal void Convert_Data_Bouche_Conduit(RT_Data_Groupe aRT_Groupe, COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            const double COEEM = 3600;// conversion

            // In these modes the entered terminals are not read; one extraction/supply pair
            // carries the group's flows, with no loss coefficient and no duct leakage.
            if (a_Mode == E_Mode_de_calcul.Th_B || a_Mode == E_Mode_de_calcul.Th_EB || a_Mode == E_Mode_de_calcul.Tic_ref)
            {// article 7.3.2.3 p58, il suffit d'usbstituer les débits dans les bouches et conduits saisis par les débits de ventilation théorique MV.

                double[] VENT_DEBIT = new double[2]; // en m3/s
                COMETH.COMETH_Data_Bouche_Conduit_Repris bouche_conduit_repris = new COMETH.COMETH_Data_Bouche_Conduit_Repris();
                COMETH.COMETH_Data_Bouche_Conduit_Soufflage bouche_conduit_soufflage = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();


                // Index 0 holds the unoccupied flow and index 1 the occupied flow, both converted
                // from m3/h to m3/s.
                VENT_DEBIT[0] = aRT_Groupe.Qv_inocc_BBIO / COEEM;
                VENT_DEBIT[1] = aRT_Groupe.Qv_occ_BBIO / COEEM;

                // Extraction flows are stored negated and supply flows positive, matching the
                // per-terminal branches.
                bouche_conduit_repris.Qv_rep_dep_occ = -VENT_DEBIT[1];
                bouche_conduit_repris.Qv_rep_dep_inocc = -VENT_DEBIT[0];
                bouche_conduit_soufflage.Qv_souf_dep_occ = VENT_DEBIT[1];
                bouche_conduit_soufflage.Qv_souf_dep_inocc = VENT_DEBIT[0];

                // Indexes 1 and 2 and mechanical system 1 are fixed; the pair refers to no entered
                // terminal or system identifier.
                bouche_conduit_repris.Index = 1;
                bouche_conduit_soufflage.Index = 2;
                bouche_conduit_repris.Index_Systeme_Mecanique = 1;
                bouche_conduit_soufflage.Index_Systeme_Mecanique = 1;

                aData_Groupe.Bouche_Conduit_Collection.Add(bouche_conduit_repris);
                aData_Groupe.Bouche_Conduit_Collection.Add(bouche_conduit_soufflage);
            }
            else
            {

                // Only Th_C and Th_EC reach the per-terminal conversion; any other mode ends in
                // NotSupportedException.
                if (a_Mode == E_Mode_de_calcul.Th_C || a_Mode == E_Mode_de_calcul.Th_EC)
                {
                    #region Calcul

                    // Loss coefficients indexed by the ordinal of a terminal's Cdep value: ordinal
                    // 0 gives 1.25 and ordinal 1 gives 1.1. The ATec case uses the entered
                    // Cdep_Value instead.
                    double[] CDEP = { 1.25, 1.1 };
                    // Duct leakage coefficients, four entries, indexed by the ordinal of the duct
                    // tightness class.
                    double[] K_LOGT = { 0.027 * Math.Pow(10, -3), 0.009 * Math.Pow(10, -3), 0.003 * Math.Pow(10, -3), 0.0675 * Math.Pow(10, -3) };
                    // Value raised to the power N in every leakage formula below, set from the
                    // typology: 80 for single houses, 160 for collective housing and 250
                    // otherwise.
                    double TIC_MOY_ANNUEL = 0;
                    // Hours at peak flow out of the weekly 168, indexed by the ordinal of
                    // Type_Regul_Res: ordinal 0 gives 14 hours and ordinal 1 gives 7.
                    double[] DUGD = { 14, 7 };
                    double DUGD_ANNUEL = 168;
                    // Fraction of SHAB taken as total duct area for single houses, shared between
                    // terminals by their peak-flow weight.
                    double SURFACE_PSE_LOGT = 0.1;
                    // Duct area per m3/h of flow, used for collective housing and for every
                    // non-residential terminal.
                    double TAUX_SURFACE_COND_TERTIAIRE = 0.05;
                    // These duct areas persist across loop iterations and are set only for single
                    // houses or collective housing. K_ZONE_SOUF is used for extraction ducts and
                    // K_ZONE_REP for supply ducts.
                    double K_ZONE_SOUF = 0;
                    double K_ZONE_REP = 0;
                    // Totals of peak extraction and peak supply flows over all terminals; they are
                    // the denominators of each terminal's share of the single-house duct area.
                    double SUM_QV_REP_PTE = 0;
                    double SUM_QV_SOUF_PTE = 0;

                    if (aTypologie_Base is Typologie_Maison_Individuelle)
                    {
                        TIC_MOY_ANNUEL = 80;
                    }
                    else if (aTypologie_Base is Typologie_Residentiel_Collectif)
                    {
                        TIC_MOY_ANNUEL = 160;
                    }
                    else
                    {
                        TIC_MOY_ANNUEL = 250;
                    }

                    // Residential terminals use time-weighted peak/base flows; every other
                    // typology goes to the else branch, which uses occupied/unoccupied flows and
                    // regulation coefficients.
                    if (aTypologie_Base is Typologie_Residentiel)
                    {
                    // This first pass only sums peak flows, so both totals are complete before any
                    // terminal is converted in the second pass.
                    foreach (RT_Data_Bouche_Conduit current_bouche_conduit in aRT_Groupe.Bouche_Conduit_Collection)
                    {
                        if (current_bouche_conduit.Type_Bouche_Conduit == E_Type_Bouche.Reprise)
                        {
                            SUM_QV_REP_PTE += current_bouche_conduit.Qv_rep_pointe;
                        }
                        if (current_bouche_conduit.Type_Bouche_Conduit == E_Type_Bouche.Soufflage)
                        {
                            SUM_QV_SOUF_PTE += current_bouche_conduit.Qv_souf_pointe;
                        }
                    }

                    foreach (RT_Data_Bouche_Conduit current_bouche_conduit in aRT_Groupe.Bouche_Conduit_Collection)
                    {
                        // A terminal must belong to a mechanical system; 0 means none and stops
                        // conversion of the whole group.
                        if (current_bouche_conduit.Id_Systeme_Mecanique == 0)
                        {
                            throw new RT_Data_Exception("Une bouche et son conduit n'ont pas été relié à un système de ventilation", current_bouche_conduit);
                        }

                        // Example: a terminal whose Type_Regul_Res has ordinal 1 is counted at
                        // peak for 7 of 168 hours.
                        double current_dugd = DUGD[Convert.ToInt16(current_bouche_conduit.Type_Regul_Res)];
                        double current_cdep = 0;
                        if (current_bouche_conduit.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                        {
                            current_cdep = CDEP[Convert.ToInt32(current_bouche_conduit.Cdep)];
                        }
                        else
                        {
                            current_cdep = current_bouche_conduit.Cdep_Value;
                        }

                        E_Classe_Etancheite current_classe_etanceite_cond;
                        // In the class-B sensitivity study, every terminal not in class C is
                        // computed as class B; class C terminals, and all terminals in other
                        // studies, keep their entered class.
                        if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B) && (current_bouche_conduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C))
                        {
                            current_classe_etanceite_cond = RT2012.Entree.Ven.E_Classe_Etancheite.Classe_B;
                        }
                        else
                        {
                            current_classe_etanceite_cond = current_bouche_conduit.Classe_Etancheite;
                        }
                        // The chosen class's ordinal picks the leakage coefficient; for example,
                        // ordinal 0 gives 0.027e-3.
                        double current_k_logt = K_LOGT[Convert.ToInt16(current_classe_etanceite_cond)];
                        // Exponent applied to TIC_MOY_ANNUEL in the leakage formulas.
                        double N = 0.667;

                        if ((current_bouche_conduit.Type_Bouche_Conduit == E_Type_Bouche.Reprise))
                        {
                            // Heating or cooling batteries may only sit on supply terminals; an
                            // extraction terminal with any emitter stops the conversion.
                            if (current_bouche_conduit.Emetteur_Collection.Count != 0)
                            {
                                throw new RT_Data_Exception("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", current_bouche_conduit);
                            }

                            COMETH.COMETH_Data_Bouche_Conduit_Repris current_conduit_repris = new COMETH.COMETH_Data_Bouche_Conduit_Repris();
                            current_conduit_repris.Index = current_bouche_conduit.Index;
                            current_conduit_repris.Dugd = current_dugd;
                            // The weighted flow is made negative for extraction, then scaled by
                            // the loss coefficient and converted. Example: cdep 1.25, dugd 14,
                            // peak 90 and base 30 m3/h give (90*14 + 30*154)/168 = 35 m3/h; times
                            // 1.25 that is 43.75, or about -0.01215 m3/s.
                            double current_qv_rep_dep = current_cdep * ((-current_bouche_conduit.Qv_rep_pointe * current_dugd - current_bouche_conduit.Qv_rep_base * (DUGD_ANNUEL - current_dugd)) / DUGD_ANNUEL) / COEEM;
                            current_conduit_repris.Qv_rep_dep_occ = current_qv_rep_dep;
                            // The weekly weighting already blends peak and base, so the occupied
                            // and unoccupied flows are the same.
                            current_conduit_repris.Qv_rep_dep_inocc = current_qv_rep_dep;
                            // This terminal's share of the group's total peak extraction; for
                            // example, 30 of 120 m3/h gives 0.25.
                            double k_zone = current_bouche_conduit.Qv_rep_pointe / SUM_QV_REP_PTE; // pseudo artic 7.3.1.10_8.a.1 et 2 			
                            // Single house: a share of 0.25 with SHAB 100 m2 gives 0.25 * 100 *
                            // 0.1 = 2.5 m2 of duct area.
                            if (aTypologie_Base is Typologie_Maison_Individuelle)
                            {
                                K_ZONE_SOUF = k_zone * aRT_Groupe.SHAB * SURFACE_PSE_LOGT;// article 7.3.1.10(7)_a.ii
                            }
                            // Collective housing ignores the share and uses the terminal's own
                            // peak flow; for example, 90 m3/h gives 4.5 m2.
                            if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {// 7.3.1.9(13)_a
                                K_ZONE_SOUF = Math.Abs(-current_bouche_conduit.Qv_rep_pointe) * TAUX_SURFACE_COND_TERTIAIRE; //Y_alpha=0.05 m2/(m3/h)
                            }

                            current_conduit_repris.A_cond_rep = K_ZONE_SOUF;
                            //fuites en m3/s params de l'équation 9
                            double current_qv_rep_fuites = -3600 * current_k_logt * Math.Pow(TIC_MOY_ANNUEL, N) * current_conduit_repris.A_cond_rep / COEEM;
                            // The 3600 factor and COEEM cancel, so the leakage is -k * TIC^N *
                            // area in m3/s. Example: class ordinal 0, TIC 80 and 2.5 m2 give
                            // 0.027e-3 * about 18.6 * 2.5, which is about -0.00126 m3/s.
                            current_conduit_repris.Qv_rep_fuites = current_qv_rep_fuites;

                            // In the residential branch these values are copied as entered, with
                            // no range check.
                            current_conduit_repris.Ratfuitevc = current_bouche_conduit.Ratfuitevc;
                            current_conduit_repris.R_rep = current_bouche_conduit.R_rep;
                            current_conduit_repris.Index_Systeme_Mecanique = current_bouche_conduit.Id_Systeme_Mecanique;

                            // Qspec_rep_rafnoc is converted to m3/s and negated like the other
                            // extraction flows; no loss coefficient applies.
                            current_conduit_repris.Qrep_rafnoc = -current_bouche_conduit.Qspec_rep_rafnoc / COEEM;
                            aData_Groupe.Bouche_Conduit_Collection.Add(current_conduit_repris);
                        }
                        else
                        {
                            COMETH.COMETH_Data_Bouche_Conduit_Soufflage current_conduit_soufflage = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();

                            current_conduit_soufflage.Index = current_bouche_conduit.Index;
                            current_conduit_soufflage.Dugd = current_dugd;
                            // Same weighting as extraction, with a positive sign. Example: cdep
                            // 1.1, dugd 7, peak 60 and base 30 m3/h give (60*7 + 30*161)/168 =
                            // 31.25 m3/h; times 1.1 that is 34.375, or about 0.00955 m3/s.
                            double current_qv_souf_dep = current_cdep * ((current_bouche_conduit.Qv_souf_pointe * current_dugd + current_bouche_conduit.Qv_souf_base * (DUGD_ANNUEL - current_dugd)) / DUGD_ANNUEL) / COEEM;
                            current_conduit_soufflage.Qv_souf_dep_occ = current_qv_souf_dep;
                            current_conduit_soufflage.Qv_souf_dep_inocc = current_qv_souf_dep;

                            // This terminal's share of the group's total peak supply flow, used
                            // only for single houses.
                            double k_zone = current_bouche_conduit.Qv_souf_pointe / SUM_QV_SOUF_PTE; // pseudo artic 7.3.1.10_8.a.1 et 2 p79
                            if (aTypologie_Base is Typologie_Maison_Individuelle)
                            {
                                K_ZONE_REP = k_zone * aRT_Groupe.SHAB * SURFACE_PSE_LOGT; // pseudo artic 7.3.1.10_8.a.1 et 2 p79							
                            }
                            if (aTypologie_Base is Typologie_Residentiel_Collectif)
                            {
                                // Unlike the extraction side, the supply peak flow is used here
                                // without Math.Abs.
                                K_ZONE_REP = TAUX_SURFACE_COND_TERTIAIRE * current_bouche_conduit.Qv_souf_pointe;
                            }

                            current_conduit_soufflage.A_cond_souf = K_ZONE_REP;

                            //fuites en m3/s params de l'équation 9
                            double current_qv_souf_fuites = COEEM * current_k_logt * Math.Pow(TIC_MOY_ANNUEL, N) * current_conduit_soufflage.A_cond_souf / COEEM;
                            // Same leakage formula as extraction but with a positive sign; the two
                            // 3600 factors cancel.
                            current_conduit_soufflage.Qv_souf_fuites = current_qv_souf_fuites;

                            current_conduit_soufflage.Ratfuitevc = current_bouche_conduit.Ratfuitevc;
                            current_conduit_soufflage.R_souf = current_bouche_conduit.R_souf;
                            current_conduit_soufflage.Index_Systeme_Mecanique = current_bouche_conduit.Id_Systeme_Mecanique;
                            // Have_Emetteur records whether any emitter is attached to this supply
                            // terminal.
                            if (current_bouche_conduit.Emetteur_Collection.Count != 0)
                            {
                                current_conduit_soufflage.Have_Emetteur = true;
                            }
                            else
                            {
                                current_conduit_soufflage.Have_Emetteur = false;
                            }
                            if (current_bouche_conduit.Emetteur_Collection != null)
                            {
                                // One emitter can yield a heating entry, a cooling entry and a
                                // local fan entry; each goes into its own collection of the output
                                // group.
                                foreach (RT_Data_Emetteur current_emetteur in current_bouche_conduit.Emetteur_Collection)
                                {
                                    if (current_emetteur.Is_emetteur_chaud == RT_Oui_Non.oui)
                                    {

                                        // Emitters attached to terminals are always converted for
                                        // the conventional study, whatever aType_Etude_Sensibilite
                                        // is.
                                        COMETH.COMETH_Data_Emetteur_Chaud current_emetteur_chaud = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Chaud(current_emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                        current_emetteur_chaud.IsConnectedToBoucheConduit = true;
                                        // The terminal's Index links the emitter back to the
                                        // terminal entry added after this loop.
                                        current_emetteur_chaud.IdBoucheConduit = current_bouche_conduit.Index;
                                        aData_Groupe.Emetteur_Chaud_Collection.Add(current_emetteur_chaud);

                                    }
                                    if (current_emetteur.Is_emetteur_froid == RT_Oui_Non.oui)
                                    {
                                        COMETH.COMETH_Data_Emetteur_Froid current_emetteur_froid = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Froid(current_emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);

                                        current_emetteur_froid.IsConnectedToBoucheConduit = true;
                                        current_emetteur_froid.IdBoucheConduit = current_bouche_conduit.Index;
                                        aData_Groupe.Emetteur_Froid_Collection.Add(current_emetteur_froid);
                                    }
                                    // Any association type other than aucun adds a local fan built
                                    // from this emitter.
                                    if (current_emetteur.Gest_vcv != E_Vc_Association_Type.aucun)
                                    {
                                        aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(current_emetteur));
                                    }
                                }
                            }

                            // Converted to m3/s with no loss coefficient, unlike the other supply
                            // flows.
                            current_conduit_soufflage.Qsouf_rafnoc = current_bouche_conduit.Qspec_souf_rafnoc / COEEM;
                            aData_Groupe.Bouche_Conduit_Collection.Add(current_conduit_soufflage);
                        }
                    }
                    }
                    else
                    {
                        // Duct areas are recomputed for every terminal before use, so no value
                        // carries over between terminals in this branch.
                        double A_COND_REP = 0;
                        double A_COND_SOUF = 0;
                        // Flow regulation coefficients indexed by the ordinal of
                        // Type_Regul_Non_Res; for example, ordinal 2 gives 0.8. The ATec case uses
                        // Cndbnr_Value instead.
                        double[] CNDBNR = { 1, 0.9, 0.8 };

                        foreach (RT_Data_Bouche_Conduit current_bouche_conduit in aRT_Groupe.Bouche_Conduit_Collection)
                        {
                            if (current_bouche_conduit.Id_Systeme_Mecanique == 0)
                            {
                                throw new RT_Data_Exception("Une bouche et son conduit n'ont pas été relié à un système de ventilation", current_bouche_conduit);
                            }

                            // The terminal's system identifier fetches its mechanical system,
                            // which must exist because its type drives the regulation checks and
                            // duct-area rules below.
                            IRT_Data_Ventilation_Mecanique current_ventilation_mecanique = aVentilation_Mecanique_Collection.GetElementAtIndex(current_bouche_conduit.Id_Systeme_Mecanique);
                            if (current_ventilation_mecanique == null)
                            {
                                throw new RT_Data_Exception("Une bouche et son conduit n'ont pas été relié à un système de ventilation", current_bouche_conduit);
                            }

                            double current_cndbnr = 0;
                            if (current_bouche_conduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Dispositif_ATec_ou_equivalent)
                            {
                                current_cndbnr = CNDBNR[Convert.ToInt32(current_bouche_conduit.Type_Regul_Non_Res)];
                            }
                            else
                            {
                                current_cndbnr = current_bouche_conduit.Cndbnr_Value;
                            }

                            // A constant-flow air handler only accepts terminals set to
                            // Sans_Regulation.
                            if ((current_ventilation_mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Debit_Constant) && (current_bouche_conduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Sans_Regulation))
                            {
                                throw new RT_Data_Exception("Une centrale de traitement d'air à débit d'air constant ne peut avoir une régulation de débit", current_bouche_conduit, "Type_Regul_Non_Res");
                            }
                            // For both air handler types the regulation coefficient becomes 1, so
                            // only other systems get a reduced occupied flow.
                            if ((current_ventilation_mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Debit_Constant) || (current_ventilation_mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Debit_Variable))
                            {
                                current_cndbnr = 1;
                            }

                            double current_cdep = 0;
                            if (current_bouche_conduit.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                            {
                                current_cdep = CDEP[Convert.ToInt32(current_bouche_conduit.Cdep)];
                            }
                            else
                            {
                                current_cdep = current_bouche_conduit.Cdep_Value;
                            }

                            E_Classe_Etancheite current_classe_etanceite_cond;
                            if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B) && (current_bouche_conduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C))
                            {
                                current_classe_etanceite_cond = RT2012.Entree.Ven.E_Classe_Etancheite.Classe_B;
                            }
                            else
                            {
                                current_classe_etanceite_cond = current_bouche_conduit.Classe_Etancheite;
                            }
                            double current_k_logt = K_LOGT[Convert.ToInt16(current_classe_etanceite_cond)];
                            double N = 0.667;

                            if ((current_bouche_conduit.Type_Bouche_Conduit == E_Type_Bouche.Reprise))
                            {
                                if (current_bouche_conduit.Emetteur_Collection.Count != 0)
                                {
                                    throw new RT_Data_Exception("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", current_bouche_conduit);
                                }

                                COMETH.COMETH_Data_Bouche_Conduit_Repris current_conduit_repris = new COMETH.COMETH_Data_Bouche_Conduit_Repris();
                                current_conduit_repris.Index = current_bouche_conduit.Index;
                                // Only the occupied flow takes the regulation coefficient; the
                                // other five flows use only the loss coefficient. Example: cdep
                                // 1.1, cndbnr 0.9 and Qv_rep_occ 720 m3/h give -1.1 * 720 * 0.9 /
                                // 3600 = -0.198 m3/s.
                                current_conduit_repris.Qv_rep_dep_occ = -current_cdep * current_bouche_conduit.Qv_rep_occ * current_cndbnr / COEEM;
                                current_conduit_repris.Qv_rep_dep_inocc = -current_cdep * current_bouche_conduit.Qv_rep_inocc / COEEM;
                                current_conduit_repris.Qv_rep_CH_dep_inocc = -current_cdep * current_bouche_conduit.Qv_rep_CH_inocc / COEEM;
                                current_conduit_repris.Qv_rep_CH_dep_occ = -current_cdep * current_bouche_conduit.Qv_rep_CH_occ / COEEM;
                                current_conduit_repris.Qv_rep_ZN_dep_inocc = -current_cdep * current_bouche_conduit.Qv_rep_ZN_inocc / COEEM;
                                current_conduit_repris.Qv_rep_ZN_dep_occ = -current_cdep * current_bouche_conduit.Qv_rep_ZN_occ / COEEM;

                                if (current_ventilation_mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Debit_Variable)
                                {
                                    // Variable-flow air handler: the duct area comes from the
                                    // larger magnitude of Qspec_rep_rafnoc and Qv_rep_CH_occ; for
                                    // example, 400 and 600 m3/h give 600 * 0.05 = 30 m2.
                                    A_COND_REP = Math.Max(Math.Abs(current_bouche_conduit.Qspec_rep_rafnoc), Math.Abs(current_bouche_conduit.Qv_rep_CH_occ)) * TAUX_SURFACE_COND_TERTIAIRE;
                                }
                                else
                                {
                                    // Otherwise the occupied extraction flow alone sets the area;
                                    // for example, 720 m3/h gives 36 m2.
                                    A_COND_REP = Math.Abs(current_bouche_conduit.Qv_rep_occ) * TAUX_SURFACE_COND_TERTIAIRE;
                                }

                                current_conduit_repris.A_cond_rep = A_COND_REP;
                                //fuites en m3/s params de l'équation 9
                                current_conduit_repris.Qv_rep_fuites = -3600 * current_k_logt * Math.Pow(TIC_MOY_ANNUEL, N) * A_COND_REP / COEEM;

                                current_conduit_repris.Ratfuitevc = current_bouche_conduit.Ratfuitevc;
                                // Unlike the residential branch, this branch requires a strictly
                                // positive resistance for the part of the extraction duct outside
                                // the heated volume.
                                if (current_bouche_conduit.R_rep <= 0) { throw new RT_Data_Exception("La résistance thermique de la partie du conduit de reprise hors volume chauffé doit être strictement positive", current_bouche_conduit, "R_rep"); }
                                current_conduit_repris.R_rep = current_bouche_conduit.R_rep;
                                current_conduit_repris.Index_Systeme_Mecanique = current_bouche_conduit.Id_Systeme_Mecanique;

                                // Converted to m3/s and negated with no loss coefficient, as in
                                // the residential branch.
                                current_conduit_repris.Qrep_rafnoc = -current_bouche_conduit.Qspec_rep_rafnoc / COEEM;
                                aData_Groupe.Bouche_Conduit_Collection.Add(current_conduit_repris);
                            }
                            else
                            {
                                COMETH.COMETH_Data_Bouche_Conduit_Soufflage current_conduit_soufflage = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();

                                current_conduit_soufflage.Index = current_bouche_conduit.Index;
                                // The occupied supply flow uses both coefficients; the other five
                                // flows use only the loss coefficient.
                                current_conduit_soufflage.Qv_souf_dep_occ = current_cdep * current_bouche_conduit.Qv_souf_occ * current_cndbnr / COEEM;
                                current_conduit_soufflage.Qv_souf_dep_inocc = current_cdep * current_bouche_conduit.Qv_souf_inocc / COEEM;
                                current_conduit_soufflage.Qv_souf_CH_dep_inocc = current_cdep * current_bouche_conduit.Qv_souf_CH_inocc / COEEM;
                                current_conduit_soufflage.Qv_souf_CH_dep_occ = current_cdep * current_bouche_conduit.Qv_souf_CH_occ / COEEM;
                                current_conduit_soufflage.Qv_souf_ZN_dep_inocc = current_cdep * current_bouche_conduit.Qv_souf_ZN_inocc / COEEM;
                                current_conduit_soufflage.Qv_souf_ZN_dep_occ = current_cdep * current_bouche_conduit.Qv_souf_ZN_occ / COEEM;

                                if (current_ventilation_mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.CTA_Debit_Variable)
                                {
                                    // The supply side takes the larger of the two raw values,
                                    // without Math.Abs.
                                    A_COND_SOUF = Math.Max(current_bouche_conduit.Qspec_souf_rafnoc, current_bouche_conduit.Qv_souf_CH_occ) * TAUX_SURFACE_COND_TERTIAIRE;
                                }
                                else
                                {
                                    // For example, an occupied supply flow of 600 m3/h gives 30 m2
                                    // of duct area.
                                    A_COND_SOUF = TAUX_SURFACE_COND_TERTIAIRE * current_bouche_conduit.Qv_souf_occ;
                                }

                                current_conduit_soufflage.A_cond_souf = A_COND_SOUF;
                                //fuites en m3/s params de l'équation 9
                                current_conduit_soufflage.Qv_souf_fuites = 3600 * current_k_logt * Math.Pow(TIC_MOY_ANNUEL, N) * A_COND_SOUF / COEEM;

                                current_conduit_soufflage.Ratfuitevc = current_bouche_conduit.Ratfuitevc;
                                // The same strict positivity rule applies to the supply duct
                                // resistance.
                                if (current_bouche_conduit.R_souf <= 0) { throw new RT_Data_Exception("La résistance thermique de la partie du conduit de soufflage hors volume chauffé doit être strictement positive", current_bouche_conduit, "R_souf"); }
                                current_conduit_soufflage.R_souf = current_bouche_conduit.R_souf;
                                current_conduit_soufflage.Index_Systeme_Mecanique = current_bouche_conduit.Id_Systeme_Mecanique;
                                // Emitter handling below matches the residential branch: converted
                                // for the conventional study and linked by the terminal's Index.
                                if (current_bouche_conduit.Emetteur_Collection.Count != 0)
                                {
                                    current_conduit_soufflage.Have_Emetteur = true;
                                }
                                else
                                {
                                    current_conduit_soufflage.Have_Emetteur = false;
                                }
                                if (current_bouche_conduit.Emetteur_Collection != null)
                                {
                                    foreach (RT_Data_Emetteur current_emetteur in current_bouche_conduit.Emetteur_Collection)
                                    {
                                        if (current_emetteur.Is_emetteur_chaud == RT_Oui_Non.oui)
                                        {
                                            COMETH.COMETH_Data_Emetteur_Chaud current_emetteur_chaud = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Chaud(current_emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                            current_emetteur_chaud.IsConnectedToBoucheConduit = true;
                                            current_emetteur_chaud.IdBoucheConduit = current_bouche_conduit.Index;
                                            aData_Groupe.Emetteur_Chaud_Collection.Add(current_emetteur_chaud);
                                        }
                                        if (current_emetteur.Is_emetteur_froid == RT_Oui_Non.oui)
                                        {
                                            COMETH.COMETH_Data_Emetteur_Froid current_emetteur_froid = Prepro_Emetteur.InstancePartagee.Convert_Data_Emetteur_Froid(current_emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle);
                                            current_emetteur_froid.IsConnectedToBoucheConduit = true;
                                            current_emetteur_froid.IdBoucheConduit = current_bouche_conduit.Index;
                                            aData_Groupe.Emetteur_Froid_Collection.Add(current_emetteur_froid);
                                        }
                                        if (current_emetteur.Gest_vcv != E_Vc_Association_Type.aucun)
                                        {
                                            aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(current_emetteur));
                                        }
                                    }
                                }

                                // Converted to m3/s with no loss coefficient.
                                current_conduit_soufflage.Qsouf_rafnoc = current_bouche_conduit.Qspec_souf_rafnoc / COEEM;
                                aData_Groupe.Bouche_Conduit_Collection.Add(current_conduit_soufflage);
                            }
                        }
                    }
                    #endregion
                }
                else throw new NotSupportedException("Mode de calcul non supporté");
            }

            // Only a CE1 group that is not air-conditioned gets false; every other combination
            // gives true.
            bool nRelieClim = true; if ((aRT_Groupe.Categorie_Ce1_Ce2 == E_Categorie_Ce1_Ce2.CE1) && (aRT_Groupe.Is_Climatise == RT_Oui_Non.non)) { nRelieClim = false; }

            // Tags every entry in the output collection, including any added before this call,
            // such as entries from Convert_Data_Aeration.
            foreach (COMETH.COMETH_Data_Bouche_Conduit c_bouche_conduit in aData_Groupe.Bouche_Conduit_Collection)
            {
                c_bouche_conduit.IsRelieClim = nRelieClim;
            }
            // la vérification s'effectue sur le groupe, pas sur le bâtiment car il peut y avoir plusieurs groupes dans un bâtiment, d'où les groupes sans chauffage...
            if ((aData_Groupe.Emetteur_Froid_Collection.Count == 0) && (aData_Groupe.Emetteur_Chaud_Collection.Count == 0))
            {
                // The counts cover the whole output group, so emitters added before this call
                // count too. In Th_B, Th_EB and Tic_ref modes no emitters are added here, so the
                // check depends entirely on those earlier ones.
                throw new RT_Data_Exception("Un groupe doit être muni d'au moins un émetteur connecté à une génération.");
            }

        }
    }


}
