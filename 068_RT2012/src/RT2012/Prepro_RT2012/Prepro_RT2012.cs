/*
 * Converts the RT building description into COMETH ventilation objects: per group, outlets and
 * their ducts become supply or extraction entries, and per zone, air inlets are merged into a few
 * representative inlets. Convert_Data_Bouche_Conduit branches on the calculation mode. The
 * Th_B-family modes write one fixed extraction/supply pair from the group's BBIO flows. The Th_C
 * modes walk each outlet, look up coefficients in small tables indexed by enum values, and compute
 * loss and leakage flows, with separate formulas for non-residential and residential typologies;
 * supply outlets also carry their emitters and local fans into the group. Convert_Data_EA sorts a
 * zone's inlets into fixed and auto-adjusting sets, averages them by module and splits them across
 * windward and leeward facades, and across two heights for tall zones, pairing COMETH groups with
 * RT groups by position.
 */
using System;
using System.Linq;
using RT2012.Entree.Bat;
using RT2012.Entree.Ven;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Constantes;
using RT2012.Typologie;
using RT2012.Entree.Emi;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT2012
{
    static partial class Prepro_RT
    {
        /// <summary>
        /// Fills aData_Groupe's outlet collection from aRT_Groupe, and in Th_C modes also its
        /// emitter and local-fan collections, then requires the group to hold at least one heat or
        /// cold emitter. Extraction flows are stored negative and supply flows positive throughout.
        /// aVentilation_Mecanique_Collection is read only in the non-residential Th_C path, and
        /// aType_Etude_Sensibilite only changes which leak-tightness class is used. Any mode
        /// outside the five listed throws NotSupportedException.
        /// </summary>
        internal static void Convert_Data_Bouche_Conduit(Entree.Bat.RT_Data_Groupe aRT_Groupe, COMETH.COMETH_Data_Groupe aData_Groupe, RT_Data_Ventilation_Mecanique_Collection aVentilation_Mecanique_Collection, Typologie_Base aTypologie_Base, E_Mode_de_calcul  a_Mode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Every flow handed to the COMETH objects is divided by this constant, e.g. an input
            // of 360 becomes 0.1.
            double aConvertDebit = 3600.0;
            switch (a_Mode)
            {
                // These three modes ignore the group's individual outlets and model the group as
                // one extraction outlet and one supply outlet carrying the group-level BBIO flows.
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Tic_ref:
                    {
                        
                        // Slot 0 holds the unoccupied flow and slot 1 the occupied flow; e.g.
                        // Qv_occ_BBIO = 720 gives aValue[1] = 0.2.
                        double[] aValue = new double[2];
                       
                            aValue[0] = aRT_Groupe.Qv_inocc_BBIO / aConvertDebit;
                            aValue[1] = aRT_Groupe.Qv_occ_BBIO / aConvertDebit;



                        COMETH.COMETH_Data_Bouche_Conduit_Repris aCCD_Repris = new COMETH.COMETH_Data_Bouche_Conduit_Repris();

                        COMETH.COMETH_Data_Bouche_Conduit_Soufflage aCCD_Soufflage = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();

                        // The extraction side gets the negated values of the same flows, so with
                        // the example above Qv_rep_dep_occ is -0.2 and Qv_souf_dep_occ is 0.2, and
                        // the pair balances.
                        aCCD_Repris.Qv_rep_dep_occ = -aValue[1];
                        aCCD_Repris.Qv_rep_dep_inocc = -aValue[0];

                        aCCD_Soufflage.Qv_souf_dep_occ = aValue[1];
                        aCCD_Soufflage.Qv_souf_dep_inocc = aValue[0];

                        // Indices 1 and 2 are fixed, and both entries are tied to mechanical
                        // system 1 regardless of the group's own outlets.
                        aCCD_Repris.Index = 1;
                        aCCD_Soufflage.Index = 2;

                        aCCD_Repris.Index_Systeme_Mecanique = 1;
                        aCCD_Soufflage.Index_Systeme_Mecanique = 1;

                        aData_Groupe.Bouche_Conduit_Collection.Add(aCCD_Repris);
                        aData_Groupe.Bouche_Conduit_Collection.Add(aCCD_Soufflage);
                    } 
                    break;
                // Th_C modes convert each RT outlet individually, with coefficients looked up in
                // the tables below.
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                    {
                        // Indexed by the integer value of Cdep when Cdep is not the ATec option;
                        // index 0 gives 1.25, index 1 gives 1.1.
                        double[] aK_deperdition = {1.25, 1.1};
                        // Indexed by the integer value of the leak-tightness class; four entries,
                        // each scaled by 10^-3, so index 0 is 0.000027.
                        double[] aM_qfu = {0.027 * Math.Pow(10.0, -3.0), 0.009 * Math.Pow(10.0, -3.0), 0.003 * Math.Pow(10.0, -3.0), 0.0675 * Math.Pow(10.0, -3.0) };

                        // aHinf depends only on typology and is raised to the power 0.667 in every
                        // leakage flow below.
                        double aHinf = 0;
                        // Individual houses give 80, collective residential 160, and every other
                        // typology 250.
                        if (aTypologie_Base is Typologie_Maison_Individuelle)
                        {
                            aHinf = 80.0;
                        }
                        else if (aTypologie_Base is Typologie_Residentiel_Collectif)
                        {
                            aHinf = 160.0;
                        }
                        else
                        {
                            aHinf = 250.0;
                        }

                        // Non-residential typologies use per-outlet occupied and unoccupied flows
                        // with a regulation coefficient from aValue_cnd_itv_nr; residential ones,
                        // in the else branch, blend peak and base flows over a divisor of 168.
                        if (!(aTypologie_Base is Typologie_Residentiel))
                        {
                            // Duct area is taken as 0.05 times a flow magnitude; e.g. an occupied
                            // flow of 200 gives 10.
                            double aRapport_SHAB_Acondrep = 0.05;
                            // Declared outside the loop, so each outlet overwrites these; every
                            // path below assigns them before they are read.
                            double aA_Cond_rep = 0.0;
                            double aA_Cond_souf = 0.0;

                            double[] aValue_cnd_itv_nr = { 1.0, 0.9, 0.8 };

                            foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in aRT_Groupe.Bouche_Conduit_Collection)
                            {
                                // An id of 0 means the outlet is not linked to a system; the same
                                // message is raised when the id resolves to null in the
                                // ventilation collection.
                                if (a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == 0)
                                {
                                    throw new RT_Data_Exception("Une bouche et son conduit n'ont pas été relié à un système de ventilation", a_RT_Data_Bouche_Conduit);
                                }
                                // Id_Systeme_Mecanique is passed as the index to
                                // GetElementAtIndex, and a null result is treated as an unlinked
                                // outlet.
                                IRT_Data_Ventilation_Mecanique a_RT_Data_Ventilation_Mecanique = aVentilation_Mecanique_Collection.GetElementAtIndex(a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique);
                                if (a_RT_Data_Ventilation_Mecanique == null)
                                {
                                    throw new RT_Data_Exception("Une bouche et son conduit n'ont pas été relié à un système de ventilation", a_RT_Data_Bouche_Conduit);
                                }

                                double aValue_Cndbnr;
                                // For any regulation type other than the ATec one, the enum's
                                // integer value indexes aValue_cnd_itv_nr (1.0, 0.9, 0.8); the
                                // ATec type takes the user-supplied Cndbnr_Value instead.
                                if (a_RT_Data_Bouche_Conduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Dispositif_ATec_ou_equivalent)
                                {
                                    aValue_Cndbnr = aValue_cnd_itv_nr[(int)a_RT_Data_Bouche_Conduit.Type_Regul_Non_Res];
                                }
                                else
                                {
                                    aValue_Cndbnr = a_RT_Data_Bouche_Conduit.Cndbnr_Value;
                                }

                                // A constant-flow unit may only be paired with Aucun_Dispositif;
                                // any other regulation type throws, naming the Type_Regul_Non_Res
                                // property.
                                if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_Constant && a_RT_Data_Bouche_Conduit.Type_Regul_Non_Res != E_Type_Regulation_Ventilation_Non_Residentiel.Aucun_Dispositif)
                                {
                                    throw new RT_Data_Exception("Une centrale de traitement d'air à débit d'air constant ne peut avoir une régulation de débit", a_RT_Data_Bouche_Conduit, "Type_Regul_Non_Res");
                                }
                                // Constant-flow and hybrid units then drop the regulation
                                // coefficient: aValue_Cndbnr becomes 1.0, so their occupied loss
                                // flows are Cdep times the raw flow.
                                if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.DF_Constant || a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Hybride)
                                {
                                    aValue_Cndbnr = 1.0;
                                }

                                double aValue_Cdep;
                                // Same pattern as the regulation coefficient: the enum value
                                // indexes aK_deperdition unless Cdep is the ATec option, whose
                                // value comes from Cdep_Value.
                                if (a_RT_Data_Bouche_Conduit.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                                {
                                    aValue_Cdep = aK_deperdition[(int)a_RT_Data_Bouche_Conduit.Cdep];
                                }
                                else
                                {
                                    aValue_Cdep = a_RT_Data_Bouche_Conduit.Cdep_Value;
                                }
                                E_Classe_Etancheite aType_Classe_Etancheite;

                                // In the class-B sensitivity study, every outlet whose class is
                                // not C is evaluated as class B; class C outlets, and all outlets
                                // in other study types, keep their declared class.
                                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B && a_RT_Data_Bouche_Conduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C)
                                {
                                    aType_Classe_Etancheite = E_Classe_Etancheite.Classe_B;
                                }
                                else
                                {
                                    aType_Classe_Etancheite = a_RT_Data_Bouche_Conduit.Classe_Etancheite;
                                }
                                // The class value is used directly as an index into the four-entry
                                // aM_qfu table.
                                double aValue_M_qfu = aM_qfu[(int)(aType_Classe_Etancheite)];

                                double aA_pow_A = 0.667;
                                // Outlets of type Bouche_EETS become extraction entries; every
                                // other type becomes a supply entry.
                                if (a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche_Conduit.Bouche_EETS)
                                {
                                    // Extraction outlets must not carry emitters; any attached
                                    // emitter raises an exception before the entry is built.
                                    if (a_RT_Data_Bouche_Conduit.Emetteur_Collection.Count != 0)
                                    {
                                        throw new RT_Data_Exception("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", a_RT_Data_Bouche_Conduit);
                                    }
                                    COMETH.COMETH_Data_Bouche_Conduit_Repris aBaseReprise = new COMETH.COMETH_Data_Bouche_Conduit_Repris();

                                    // The entry keeps the RT outlet's Index, the same value supply
                                    // outlets give their emitters as IdBoucheConduit.
                                    aBaseReprise.Index = a_RT_Data_Bouche_Conduit.Index;
                                    // Only the occupied flow is multiplied by the regulation
                                    // coefficient; the unoccupied, CH and ZN flows use Cdep alone.
                                    // Example: Cdep 1.25, Qv_rep_occ 360 and Cndbnr 0.9 give -1.25
                                    // * 360 * 0.9 / 3600 = -0.1125.
                                    aBaseReprise.Qv_rep_dep_occ = -aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_rep_occ * aValue_Cndbnr / aConvertDebit;
                                    aBaseReprise.Qv_rep_dep_inocc = -aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_rep_inocc / aConvertDebit;
                                    aBaseReprise.Qv_rep_CH_dep_inocc = -aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_rep_CH_inocc / aConvertDebit;
                                    aBaseReprise.Qv_rep_CH_dep_occ = -aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_rep_CH_occ / aConvertDebit;
                                    aBaseReprise.Qv_rep_ZN_dep_inocc = -aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_rep_ZN_inocc / aConvertDebit;
                                    aBaseReprise.Qv_rep_ZN_dep_occ = -aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_rep_ZN_occ / aConvertDebit;
                                    // Hybrid units size the duct from the larger magnitude of
                                    // Qspec_rep_rafnoc and Qv_rep_CH_occ; other units use the
                                    // magnitude of Qv_rep_occ.
                                    if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Hybride)
                                    {
                                        aA_Cond_rep = Math.Max(Math.Abs(a_RT_Data_Bouche_Conduit.Qspec_rep_rafnoc), Math.Abs(a_RT_Data_Bouche_Conduit.Qv_rep_CH_occ)) * aRapport_SHAB_Acondrep;
                                    }
                                    else
                                    {
                                        aA_Cond_rep = Math.Abs(a_RT_Data_Bouche_Conduit.Qv_rep_occ) * aRapport_SHAB_Acondrep;
                                    }
                                    aBaseReprise.A_cond_rep = aA_Cond_rep;
                                    // The 3600 factor and the division by aConvertDebit cancel, so
                                    // the leak flow is -M_qfu * Hinf^0.667 * A_cond, negative like
                                    // the other extraction flows.
                                    aBaseReprise.Qv_rep_fuites = -3600.0 * aValue_M_qfu * Math.Pow(aHinf, aA_pow_A) * aA_Cond_rep / aConvertDebit;
                                    aBaseReprise.Ratfuitevc = a_RT_Data_Bouche_Conduit.Ratfuitevc;
                                    // A zero or negative R_rep is rejected here, before it is
                                    // copied onto the entry.
                                    if (a_RT_Data_Bouche_Conduit.R_rep <= 0)
                                    {
                                        throw new RT_Data_Exception("La résistance thermique de la partie du conduit de reprise hors volume chauffé doit être strictement positive", a_RT_Data_Bouche_Conduit, "R_rep");
                                    }
                                    aBaseReprise.R_rep = a_RT_Data_Bouche_Conduit.R_rep;
                                    // The outlet's own system id is stored, unlike the fixed value
                                    // of 1 used in the Th_B-family modes.
                                    aBaseReprise.Index_Systeme_Mecanique = a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique;
                                    aBaseReprise.Qrep_rafnoc = -a_RT_Data_Bouche_Conduit.Qspec_rep_rafnoc / aConvertDebit;
                                    // The entry is added only after all checks on this outlet have
                                    // passed; entries from earlier outlets are already in the
                                    // collection when a later one throws.
                                    aData_Groupe.Bouche_Conduit_Collection.Add(aBaseReprise);
                                }
                                else
                                {
                                    // Supply entries mirror the extraction formulas with positive
                                    // signs.
                                    COMETH.COMETH_Data_Bouche_Conduit_Soufflage aBaseSoufflage = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();

                                    aBaseSoufflage.Index = a_RT_Data_Bouche_Conduit.Index;
                                    aBaseSoufflage.Qv_souf_dep_occ = aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_souf_occ * aValue_Cndbnr / aConvertDebit;
                                    aBaseSoufflage.Qv_souf_dep_inocc = aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_souf_inocc / aConvertDebit;
                                    aBaseSoufflage.Qv_souf_CH_dep_inocc = aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_souf_CH_inocc / aConvertDebit;
                                    aBaseSoufflage.Qv_souf_CH_dep_occ = aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_souf_CH_occ / aConvertDebit;
                                    aBaseSoufflage.Qv_souf_ZN_dep_inocc = aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_souf_ZN_inocc / aConvertDebit;
                                    aBaseSoufflage.Qv_souf_ZN_dep_occ = aValue_Cdep * a_RT_Data_Bouche_Conduit.Qv_souf_ZN_occ / aConvertDebit;
                                    if (a_RT_Data_Ventilation_Mecanique.Type_Ventilation_Mecanique == RT_Type_Ven_Meca.Hybride)
                                    {
                                        // For hybrid units the larger of Qspec_souf_rafnoc and
                                        // Qv_souf_CH_occ is taken as given, without Math.Abs, and
                                        // scaled by 0.05.
                                        aA_Cond_souf = Math.Max(a_RT_Data_Bouche_Conduit.Qspec_souf_rafnoc, a_RT_Data_Bouche_Conduit.Qv_souf_CH_occ) * aRapport_SHAB_Acondrep;
                                    }
                                    else
                                    {
                                        aA_Cond_souf = aRapport_SHAB_Acondrep * a_RT_Data_Bouche_Conduit.Qv_souf_occ;
                                    }
                                    aBaseSoufflage.A_cond_souf = aA_Cond_souf;
                                    // Same leakage formula as extraction with a positive sign;
                                    // e.g. A_cond_souf = 10 gives 10 * M_qfu * Hinf^0.667.
                                    aBaseSoufflage.Qv_souf_fuites = 3600.0 * aValue_M_qfu * Math.Pow(aHinf, aA_pow_A) * aA_Cond_souf / aConvertDebit;
                                    aBaseSoufflage.Ratfuitevc = a_RT_Data_Bouche_Conduit.Ratfuitevc;
                                    if (a_RT_Data_Bouche_Conduit.R_souf <= 0)
                                    {
                                        throw new RT_Data_Exception("La résistance thermique de la partie du conduit de soufflage hors volume chauffé doit être strictement positive", a_RT_Data_Bouche_Conduit, "R_souf");
                                    }
                                    aBaseSoufflage.R_souf = a_RT_Data_Bouche_Conduit.R_souf;
                                    aBaseSoufflage.Index_Systeme_Mecanique = a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique;

                                    // Have_Emetteur records whether any emitter is attached; the
                                    // emitters themselves are converted in the loop below.
                                    if (a_RT_Data_Bouche_Conduit.Emetteur_Collection.Count != 0)
                                    {
                                        aBaseSoufflage.Have_Emetteur = true;
                                    }
                                    else
                                    {
                                        aBaseSoufflage.Have_Emetteur = false;
                                    }
                                    if (a_RT_Data_Bouche_Conduit.Emetteur_Collection != null)
                                    {
                                        // Each emitter can yield a heat entry, a cold entry or
                                        // both, each with IdBoucheConduit set to this outlet's
                                        // Index.
                                        foreach (RT_Data_Emetteur aRT_Data_Emetteur in a_RT_Data_Bouche_Conduit.Emetteur_Collection)
                                        {
                                            if (aRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                            {
                                                COMETH.COMETH_Data_Emetteur_Chaud aEmetteurChaud = Prepro_Emetteur.Convert_Data_Emetteur_Chaud(aRT_Data_Emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle); // dans le cas d'une sensibilité ventilation, on ne fait pas tourner avec les sensibilités ECS.
                                                aEmetteurChaud.IsConnectedToBoucheConduit = true;
                                                aEmetteurChaud.IdBoucheConduit = a_RT_Data_Bouche_Conduit.Index;
                                                aData_Groupe.Emetteur_Chaud_Collection.Add(aEmetteurChaud);
                                            }
                                            if (aRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                            {
                                                COMETH.COMETH_Data_Emetteur_Froid aEmetteurFroid = Prepro_Emetteur.Convert_Data_Emetteur_Froid(aRT_Data_Emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle); // dans le cas d'une sensibilité ventilation, on ne fait pas tourner avec les sensibilités ECS.
                                                aEmetteurFroid.IsConnectedToBoucheConduit = true;
                                                aEmetteurFroid.IdBoucheConduit = a_RT_Data_Bouche_Conduit.Index;
                                                aData_Groupe.Emetteur_Froid_Collection.Add(aEmetteurFroid);
                                            }
                                            if (aRT_Data_Emetteur.Gest_vcv != E_Gestion_ventil_secondaire_autonome.Nulle)
                                            {
                                                // A local fan is added for each emitter whose
                                                // Gest_vcv is not Nulle, whether that emitter is
                                                // heat, cold or neither.
                                                aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(aRT_Data_Emetteur));
                                            }
                                        }
                                    }
                                    // Set last, just before the supply entry is added to the
                                    // group.
                                    aBaseSoufflage.Qsouf_rafnoc = a_RT_Data_Bouche_Conduit.Qspec_souf_rafnoc / aConvertDebit;
                                    aData_Groupe.Bouche_Conduit_Collection.Add(aBaseSoufflage);
                                }
                            }
                        }
                        else // Collectif et MI
                        {
                            // Residential regulation coefficients, indexed by the integer value of
                            // Type_Regul_Res; each coefficient also goes into Dugd and weights the
                            // peak flow against the base flow over aDiff.
                            double[] aValue_cnd_itv_r = { 14.0, 7.0 };
                            // aDiff is the divisor of the blend: a coefficient d gives the peak
                            // flow weight d/168 and the base flow weight (168 - d)/168.
                            double aDiff = 168;
                            // aM_qf_rec multiplies SHAB for individual houses; aM_qfuite_souf
                            // multiplies the peak flow for collective extraction and for all
                            // residential supply.
                            double aM_qf_rec = 0.1;
                            double aM_qfuite_souf = 0.05;
                            double aA_Cond_rep = 0.0;
                            double aA_Cond_souf = 0.0;

                            // In this branch the system id is only checked for zero and is not
                            // looked up in aVentilation_Mecanique_Collection, and the regulation
                            // coefficient has no ATec option or unit-type override.
                            foreach (RT_Data_Bouche_Conduit a_RT_Data_Bouche_Conduit in aRT_Groupe.Bouche_Conduit_Collection)
                            {
                                if (a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique == 0)
                                {
                                    throw new RT_Data_Exception("Une bouche et son conduit n'ont pas été relié à un système de ventilation", a_RT_Data_Bouche_Conduit);
                                }
                                // The enum value indexes the two-entry table directly; residential
                                // regulation takes no user-supplied coefficient.
                                double aValue_Cndbnr = aValue_cnd_itv_r[(int)a_RT_Data_Bouche_Conduit.Type_Regul_Res];
                                double aValue_Cdep;
                                if (a_RT_Data_Bouche_Conduit.Cdep != E_Ventil_Deperdition.Composant_ATec_ou_equivalent)
                                {
                                    aValue_Cdep = aK_deperdition[(int)a_RT_Data_Bouche_Conduit.Cdep];
                                }
                                else
                                {
                                    aValue_Cdep = a_RT_Data_Bouche_Conduit.Cdep_Value;
                                }
                                E_Classe_Etancheite aType_Classe_Etancheite;

                                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Ventilation_Classe_B && a_RT_Data_Bouche_Conduit.Classe_Etancheite != E_Classe_Etancheite.Classe_C)
                                {
                                    aType_Classe_Etancheite = E_Classe_Etancheite.Classe_B;
                                }
                                else
                                {
                                    aType_Classe_Etancheite = a_RT_Data_Bouche_Conduit.Classe_Etancheite;
                                }

                                double aValue_M_qfu = aM_qfu[(int)aType_Classe_Etancheite];
                                double aA_pow_A = 0.667;
                                if (a_RT_Data_Bouche_Conduit.Type_Bouche_Conduit == E_Type_Bouche_Conduit.Bouche_EETS)
                                {
                                    if (a_RT_Data_Bouche_Conduit.Emetteur_Collection.Count != 0)
                                    {
                                        throw new RT_Data_Exception("Une batterie de chaud ou de froid ne peut être connectée à une bouche de reprise", a_RT_Data_Bouche_Conduit);
                                    }
                                    COMETH.COMETH_Data_Bouche_Conduit_Repris aBaseReprise = new COMETH.COMETH_Data_Bouche_Conduit_Repris();

                                    aBaseReprise.Index = a_RT_Data_Bouche_Conduit.Index;
                                    // Dugd receives the coefficient itself, 14 or 7.
                                    aBaseReprise.Dugd = aValue_Cndbnr;
                                    // The occupied and unoccupied flows get the same blended
                                    // value. Example: peak 100, base 50, coefficient 14 and Cdep
                                    // 1.25 give (-1400 - 50 * 154) / 168 = -54.17, times 1.25 =
                                    // -67.71, divided by 3600, about -0.0188.
                                    double aQv_rep_dep = aValue_Cdep * ((-a_RT_Data_Bouche_Conduit.Qv_rep_pointe*aValue_Cndbnr-a_RT_Data_Bouche_Conduit.Qv_rep_base*(aDiff-aValue_Cndbnr))/aDiff)/aConvertDebit;
                                    
                                    aBaseReprise.Qv_rep_dep_occ = aQv_rep_dep;
                                    aBaseReprise.Qv_rep_dep_inocc = aQv_rep_dep;
                                    // Individual houses size the duct from the group's SHAB, the
                                    // same for every extraction outlet; collective buildings use
                                    // this outlet's peak flow magnitude. Because aA_Cond_rep is
                                    // declared outside the loop, a typology matching neither test
                                    // keeps the previous outlet's value, or 0 for the first.
                                    if (aTypologie_Base is Typologie_Maison_Individuelle)
                                    {
                                        aA_Cond_rep = aRT_Groupe.SHAB * aM_qf_rec;
                                    }
                                    if (aTypologie_Base is Typologie_Residentiel_Collectif)
                                    {
                                        aA_Cond_rep = Math.Abs(-a_RT_Data_Bouche_Conduit.Qv_rep_pointe) * aM_qfuite_souf;
                                    }
                                    aBaseReprise.A_cond_rep = aA_Cond_rep;
                                    // Same leakage formula as the non-residential branch, using
                                    // the area chosen by the typology rule above.
                                    aBaseReprise.Qv_rep_fuites = - 3600.0 * aValue_M_qfu * Math.Pow(aHinf, aA_pow_A) * aA_Cond_rep / aConvertDebit;
                                    aBaseReprise.Ratfuitevc = a_RT_Data_Bouche_Conduit.Ratfuitevc;
                                    aBaseReprise.R_rep = a_RT_Data_Bouche_Conduit.R_rep;
                                    aBaseReprise.Index_Systeme_Mecanique = a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique;
                                    aBaseReprise.Qrep_rafnoc = - a_RT_Data_Bouche_Conduit.Qspec_rep_rafnoc / aConvertDebit;
                                    aData_Groupe.Bouche_Conduit_Collection.Add(aBaseReprise);
                                }
                                else
                                {
                                    COMETH.COMETH_Data_Bouche_Conduit_Soufflage aBaseSoufflage = new COMETH.COMETH_Data_Bouche_Conduit_Soufflage();

                                    aBaseSoufflage.Index = a_RT_Data_Bouche_Conduit.Index;
                                    aBaseSoufflage.Dugd = aValue_Cndbnr;
                                    // Same blend with a positive sign. Example: peak 100, base 50,
                                    // coefficient 7 and Cdep 1.1 give (700 + 50 * 161) / 168 =
                                    // 52.08, times 1.1 = 57.29, divided by 3600, about 0.0159.
                                    double aQv_souf_dep = aValue_Cdep * ((a_RT_Data_Bouche_Conduit.Qv_souf_pointe * aValue_Cndbnr + a_RT_Data_Bouche_Conduit.Qv_souf_base * (aDiff-aValue_Cndbnr)) / aDiff) / aConvertDebit;
                                    
                                    aBaseSoufflage.Qv_souf_dep_occ = aQv_souf_dep;
                                    aBaseSoufflage.Qv_souf_dep_inocc = aQv_souf_dep;
                                    // Supply duct area is 0.05 times the peak flow for both
                                    // residential typologies.
                                    aA_Cond_souf = aM_qfuite_souf * a_RT_Data_Bouche_Conduit.Qv_souf_pointe;
                                    aBaseSoufflage.A_cond_souf = aA_Cond_souf;
                                    aBaseSoufflage.Qv_souf_fuites = 3600.0 * aValue_M_qfu * Math.Pow(aHinf, aA_pow_A) * aA_Cond_souf / aConvertDebit;
                                    aBaseSoufflage.Ratfuitevc = a_RT_Data_Bouche_Conduit.Ratfuitevc;
                                    aBaseSoufflage.R_souf = a_RT_Data_Bouche_Conduit.R_souf;
                                    aBaseSoufflage.Index_Systeme_Mecanique = a_RT_Data_Bouche_Conduit.Id_Systeme_Mecanique;

                                    // Emitters on residential supply outlets are handled the same
                                    // way as in the non-residential branch.
                                    if (a_RT_Data_Bouche_Conduit.Emetteur_Collection.Count != 0)
                                    {
                                        aBaseSoufflage.Have_Emetteur = true;
                                    }
                                    else
                                    {
                                        aBaseSoufflage.Have_Emetteur = false;
                                    }
                                    if (a_RT_Data_Bouche_Conduit.Emetteur_Collection != null)
                                    {
                                        foreach (RT_Data_Emetteur aRT_Data_Emetteur in a_RT_Data_Bouche_Conduit.Emetteur_Collection)
                                        {
                                            if (aRT_Data_Emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                                            {
                                                COMETH.COMETH_Data_Emetteur_Chaud aEmetteurChaud = Prepro_Emetteur.Convert_Data_Emetteur_Chaud(aRT_Data_Emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle); // dans le cas d'une sensibilité ventilation, on ne fait pas tourner avec les sensibilités ECS.
                                                aEmetteurChaud.IsConnectedToBoucheConduit = true;
                                                aEmetteurChaud.IdBoucheConduit = a_RT_Data_Bouche_Conduit.Index;
                                                aData_Groupe.Emetteur_Chaud_Collection.Add(aEmetteurChaud);
                                            }
                                            if (aRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                                            {
                                                COMETH.COMETH_Data_Emetteur_Froid aEmetteurFroid = Prepro_Emetteur.Convert_Data_Emetteur_Froid(aRT_Data_Emetteur, a_Mode, E_Type_Etude_Sensibilite.Etude_Conventionnelle); // dans le cas d'une sensibilité ventilation, on ne fait pas tourner avec les sensibilités ECS.
                                                aEmetteurFroid.IsConnectedToBoucheConduit = true;
                                                aEmetteurFroid.IdBoucheConduit = a_RT_Data_Bouche_Conduit.Index;
                                                aData_Groupe.Emetteur_Froid_Collection.Add(aEmetteurFroid);
                                            }
                                            if (aRT_Data_Emetteur.Gest_vcv != E_Gestion_ventil_secondaire_autonome.Nulle)
                                            {
                                                aData_Groupe.Ventilateur_Local_Collection.Add(Convert_Data_Ventilateur_Local(aRT_Data_Emetteur));
                                            }
                                        }
                                    }
                                    aBaseSoufflage.Qsouf_rafnoc = a_RT_Data_Bouche_Conduit.Qspec_souf_rafnoc / aConvertDebit;
                                    aData_Groupe.Bouche_Conduit_Collection.Add(aBaseSoufflage);
                                }
                            }
                        }
                    }
                    break;
                default:
                    // Any other mode reaches here before aData_Groupe is modified.
                    throw new NotSupportedException("Mode de calcul non supporté");
            }

            // The check reads the group's collections as a whole, so emitters added before this
            // call count too; in the Th_B, Th_EB and Tic_ref modes this method adds none, so the
            // check passes only if the collections already hold one.
            if (aData_Groupe.Emetteur_Froid_Collection.Count == 0 && aData_Groupe.Emetteur_Chaud_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Un groupe doit être muni d'au moins un émetteur connecté à une génération.");
            }
        } 

        /// <summary>
        /// Adds representative air-inlet entries to each COMETH group of aZone and returns that
        /// same aZone. Groups are matched by position k, so aZone.Groupe_Collection needs at least
        /// as many groups as aRT_Data_Zone.Groupe_Collection, in the same order. A group whose
        /// Entree_Air_Collection is null, or that has no fixed or auto-adjusting inlet, gets no
        /// entries.
        /// </summary>
        internal static COMETH.COMETH_Data_Zone Convert_Data_EA(RT_Data_Zone aRT_Data_Zone, COMETH.COMETH_Data_Zone aZone, Typologie_Base aTypologie)
        {
            // The COMETH zone's mean height, not Hauteur_Zone, is what feeds every Get_Cp call.
            double aZn_Hz = aZone.Hauteur_Moyenne;
            // Screening stays Normal for every Get_Cp call in this method.
            var aEcrantage = E_Ecrantage.Normal;

            // Zones taller than 3.0, unless GetIHeberg returns 1, get inlets at two heights; all
            // others get a single height.
            if(aRT_Data_Zone.Hauteur_Zone>3.0 && GetIHeberg(aTypologie) !=1)
            {
                // The heights are a quarter and three quarters of the zone height capped at 15;
                // e.g. Hauteur_Zone 20 gives 3.75 and 11.25, and Hauteur_Zone 6 gives 1.5 and 4.5.
                double[] aHauteurType_Hi = new double[2];
                aHauteurType_Hi[0] = 0.25 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15.0);
                aHauteurType_Hi[1] = 0.75 * Math.Min(aRT_Data_Zone.Hauteur_Zone, 15.0);
                double aCpEA=0.0;
                Prepro_ventilation_Conventionnel aPrepro_ventilation_Conventionnel_Calculation = new Prepro_ventilation_Conventionnel();
                // One calculator instance serves every Get_Cp call in this zone.
                for (int k = 0; k < aRT_Data_Zone.Groupe_Collection.Count; ++k)
                {
                    RT_Data_Groupe aRT_Data_Groupe = aRT_Data_Zone.Groupe_Collection[k];
                    // aZone.Groupe_Collection[k] receives the entries built from
                    // aRT_Data_Zone.Groupe_Collection[k].
                    COMETH.COMETH_Data_Groupe aGroup = aZone.Groupe_Collection[k];

                    bool aExistData = false;
                    double aModuleSum = 0.0;
                    double aDebit_f = 0.0;

                    if (aRT_Data_Groupe.Entree_Air_Collection != null)
                    {
                        // New collections for each group keep one group's inlets out of another
                        // group's averages.
                        RT_Data_Entree_Air_Collection aDataEA_Fix = new RT_Data_Entree_Air_Collection();
                        RT_Data_Entree_Air_Collection aDataEA_AR = new RT_Data_Entree_Air_Collection();

                        //Tri des entrées d'air fixes et autoreglables
                        foreach (RT_Data_Entree_Air aRT_Data_Entee_Air_Collection in aRT_Data_Groupe.Entree_Air_Collection)
                        {
                            // Inlets of any other type are dropped and produce no entry.
                            if (aRT_Data_Entee_Air_Collection.Type_entree_air == E_Type_entree_air.Entree_Air_Fixe)
                            {
                                aDataEA_Fix.Add(aRT_Data_Entee_Air_Collection);
                            }
                            else if (aRT_Data_Entee_Air_Collection.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                            {
                                aDataEA_AR.Add(aRT_Data_Entee_Air_Collection);
                            }
                        }

                        //Calcul des données moyennes des entrées d'air fixes
                        foreach (RT_Data_Entree_Air a_RT_Data_Entee_Air in aDataEA_Fix)
                        {
                            aExistData = true;

                            // A zero module is rejected before it is summed, since the module
                            // total becomes the divisor of the weighted average.
                            if (a_RT_Data_Entee_Air.Module == 0)
                            {
                                throw new RT_Data_Exception("Le module de l'entrée d'air ne peut pas être nul.", a_RT_Data_Entee_Air, "Module");
                            }
                            // R_f is weighted by module; e.g. modules 30 and 45 with R_f 2 and 4
                            // give (60 + 180) / 75 = 3.2 after the division below.
                            aModuleSum += a_RT_Data_Entee_Air.Module;
                            aDebit_f += a_RT_Data_Entee_Air.R_f * a_RT_Data_Entee_Air.Module;

                        }

                        if (aExistData == true)
                        {
                            aDebit_f = aDebit_f / aModuleSum;
                            // The module total is shared by four entries, two heights times two
                            // facades, so their modules add back to the original; with the example
                            // above each entry gets 75 * 0.25 = 18.75.
                            aModuleSum = aModuleSum * 0.25;

                            // Windward and leeward facades each get their own Cp, and both heights
                            // on a facade share it.
                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_au_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);

                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(aHauteurType_Hi[0], aModuleSum, aDebit_f, aCpEA));
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(aHauteurType_Hi[1], aModuleSum, aDebit_f, aCpEA));

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_sous_le_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);

                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(aHauteurType_Hi[0], aModuleSum, aDebit_f, aCpEA));
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(aHauteurType_Hi[1], aModuleSum, aDebit_f, aCpEA));
                        }

                        //Calcul des données moyennes des entrées d'air autoréglables
                        aExistData = false;
                        // The accumulators are reset so the auto-adjusting totals start from zero
                        // instead of the fixed-inlet totals.
                        aModuleSum = 0.0;
                        aDebit_f = 0.0;

                        double aModuleSum2 = 0.0;
                        double aDelta_P1_AR = 0.0;
                        double aDelta_P2_AR = 0.0;

                        foreach (RT_Data_Entree_Air a_RT_Data_Entee_Air in aDataEA_AR)
                        {
                            aExistData = true;

                            aModuleSum += a_RT_Data_Entee_Air.Module_1;
                            aModuleSum2 += a_RT_Data_Entee_Air.Module_2;

                            // These are overwritten on every pass, so the entries carry the
                            // pressure differences of the last auto-adjusting inlet in the
                            // collection.
                            aDelta_P1_AR = a_RT_Data_Entee_Air.Delta_P1_AR;
                            aDelta_P2_AR = a_RT_Data_Entee_Air.Delta_P2_AR;

                            // R_f is weighted by Module_1 only, and the average below divides by
                            // the Module_1 total.
                            aDebit_f += a_RT_Data_Entee_Air.R_f * a_RT_Data_Entee_Air.Module_1;
                            // A zero Module_1 is rejected, because a zero Module_1 sum would make
                            // the division below produce NaN or Infinity.
                            if (a_RT_Data_Entee_Air.Module_1 == 0)
                            {
                                throw new RT_Data_Exception("Le module de l'entrée d'air ne peut pas être nul.", a_RT_Data_Entee_Air, "Module_1");
                            }
                        }

                        // The averaging and the quarter split follow the fixed-inlet case, applied
                        // to both the Module_1 and the Module_2 totals.
                        if (aExistData == true)
                        {
                            aDebit_f = aDebit_f / aModuleSum;
                            aModuleSum2 = aModuleSum2 * 0.25;
                            aModuleSum = aModuleSum * 0.25;

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_au_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            // Each entry carries the quartered Module_1 and Module_2 totals, the
                            // last pressure pair and the weighted R_f.
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(aHauteurType_Hi[0], aModuleSum, aModuleSum2, aDelta_P1_AR, aDelta_P2_AR, aDebit_f, aCpEA));
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(aHauteurType_Hi[1], aModuleSum, aModuleSum2, aDelta_P1_AR, aDelta_P2_AR, aDebit_f, aCpEA));

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_sous_le_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(aHauteurType_Hi[0], aModuleSum, aModuleSum2, aDelta_P1_AR, aDelta_P2_AR, aDebit_f, aCpEA));
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(aHauteurType_Hi[1], aModuleSum, aModuleSum2, aDelta_P1_AR, aDelta_P2_AR, aDebit_f, aCpEA));
                        }
                    }
                }
            }
            else
            {
                // Low zones place every inlet at one height: RT_Constantes.m_RhEA times the zone
                // height capped at 3.0.
                double aHauteurType_Hi = RT_Constantes.m_RhEA * Math.Min(aRT_Data_Zone.Hauteur_Zone, 3.0);
                double aCpEA = 0.0;
                Prepro_ventilation_Conventionnel aPrepro_ventilation_Conventionnel_Calculation = new Prepro_ventilation_Conventionnel();
                for (int k = 0; k < aRT_Data_Zone.Groupe_Collection.Count; ++k)
                {
                    // Groups are again paired by position, as in the tall-zone branch.
                    RT_Data_Groupe aRT_Data_Groupe = aRT_Data_Zone.Groupe_Collection[k];
                    COMETH.COMETH_Data_Groupe aGroup = aZone.Groupe_Collection[k];

                    bool aExistData = false;
                    double aModuleSum = 0.0;
                    double aDebit_f = 0.0;

                    if (aRT_Data_Groupe.Entree_Air_Collection != null)
                    {
                        RT_Data_Entree_Air_Collection aDataEA_Fix = new RT_Data_Entree_Air_Collection();
                        RT_Data_Entree_Air_Collection aDataEA_AR = new RT_Data_Entree_Air_Collection();

                        //Tri des entrées d'air fixes et autoreglables
                        foreach (RT_Data_Entree_Air aRT_Data_Entee_Air_Collection in aRT_Data_Groupe.Entree_Air_Collection)
                        {
                            if (aRT_Data_Entee_Air_Collection.Type_entree_air == E_Type_entree_air.Entree_Air_Fixe)
                            {
                                aDataEA_Fix.Add(aRT_Data_Entee_Air_Collection);
                            }

                            if (aRT_Data_Entee_Air_Collection.Type_entree_air == E_Type_entree_air.Entree_air_Autoreglable)
                            {
                                aDataEA_AR.Add(aRT_Data_Entee_Air_Collection);
                            }
                        }

                        //Calcul des données moyennes des entrées d'air fixes
                        foreach (RT_Data_Entree_Air a_RT_Data_Entee_Air in aDataEA_Fix)
                        {
                            aExistData = true;

                            if (a_RT_Data_Entee_Air.Module == 0)
                            {
                                throw new RT_Data_Exception("Le module de l'entrée d'air ne peut pas être nul.", a_RT_Data_Entee_Air, "Module");
                            }

                            aModuleSum += a_RT_Data_Entee_Air.Module;
                            aDebit_f += a_RT_Data_Entee_Air.R_f * a_RT_Data_Entee_Air.Module;
                        }

                        if (aExistData == true)
                        {
                            aDebit_f = aDebit_f / aModuleSum;
                            // With one height, the module total is split in two, one half per
                            // facade; e.g. 75 becomes 37.5 for each entry.
                            aModuleSum = aModuleSum * 0.5;

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_au_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            // One entry per facade, both at the same height.
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(aHauteurType_Hi, aModuleSum, aDebit_f, aCpEA));

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_sous_le_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_Fixe(aHauteurType_Hi, aModuleSum, aDebit_f, aCpEA));
                        }

                        //Calcul des données moyennes des entrées d'air autoréglables
                        aExistData = false;
                        aModuleSum = 0.0;
                        aDebit_f = 0.0;

                        double aModuleSum2 = 0.0;
                        double aModuleSum3 = 0.0;
                        double aDelta_P1_AR = 0.0;
                        double aDelta_P2_AR = 0.0;

                        foreach (RT_Data_Entree_Air a_RT_Data_Entee_Air in aDataEA_AR)
                        {
                            aExistData = true;

                            aModuleSum += a_RT_Data_Entee_Air.Module_1;
                            aModuleSum2 += a_RT_Data_Entee_Air.Module_2;

                            // As in the tall-zone branch, the last auto-adjusting inlet's pressure
                            // differences are the ones kept.
                            aDelta_P1_AR = a_RT_Data_Entee_Air.Delta_P1_AR;
                            aDelta_P2_AR = a_RT_Data_Entee_Air.Delta_P2_AR;

                            aDebit_f += a_RT_Data_Entee_Air.R_f * a_RT_Data_Entee_Air.Module_1;

                            // Both Module_1 and Module_2 must be non-zero here; either zero throws
                            // after that inlet's values were already added to the sums.
                            if (a_RT_Data_Entee_Air.Module_1 == 0)
                            {
                                throw new RT_Data_Exception("Le module de l'entrée d'air ne peut pas être nul.", a_RT_Data_Entee_Air, "Debit_f");
                            }
                            if (a_RT_Data_Entee_Air.Module_2 == 0)
                            {
                                throw new RT_Data_Exception("Le module de l'entrée d'air ne peut pas être nul.", a_RT_Data_Entee_Air, "Debit_f");
                            }
                        }

                        if (aExistData == true)
                        {
                            // The average divides by the Module_1 total, which the checks above
                            // keep away from a single zero module.
                            aDebit_f = aDebit_f / aModuleSum;
                            // The halved Module_2 total goes into aModuleSum3, leaving aModuleSum2
                            // as the unsplit sum; only aModuleSum3 is passed on.
                            aModuleSum3 = aModuleSum2 * 0.5;
                            aModuleSum = aModuleSum * 0.5;

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_au_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            // Each of the two entries gets half of each module total, so together
                            // they add back to the originals.
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(aHauteurType_Hi, aModuleSum, aModuleSum3, aDelta_P1_AR, aDelta_P2_AR, aDebit_f, aCpEA));

                            aCpEA = aPrepro_ventilation_Conventionnel_Calculation.Get_Cp(aZn_Hz, E_Facade_vent.facade_sous_le_vent, aEcrantage, aRT_Data_Zone.Is_Traversant == RT_Oui_Non.Oui);
                            aGroup.Entree_Air_Collection.Add(new COMETH.COMETH_Data_Entree_Air_AutoReglable(aHauteurType_Hi, aModuleSum, aModuleSum3, aDelta_P1_AR, aDelta_P2_AR, aDebit_f, aCpEA));
                        }
                    }
                }
            }
            // The instance passed in is returned, now holding the added inlet entries.
            return (aZone);
        }
    }
}
