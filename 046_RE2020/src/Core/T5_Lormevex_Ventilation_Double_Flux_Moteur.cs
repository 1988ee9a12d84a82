/*
 * Turns the unit's data record into the fixed flows, efficiencies and fan powers that the hourly
 * steps read, and seeds the density fields. Flows come from the entered boost flows plus each
 * terminal's leak flow, and are shared among terminals by their ventilation-only flows. Validation
 * throws when an entered boost flow is below the ventilation-only flow. The terminal lists must be
 * filled before Initialise calls Convert_Data, because every total and share is summed from them.
 */
using System.Collections.Generic;
using System;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Core;

internal partial class T5_Lormevex_Ventilation_Double_Flux_Moteur : COMETH_Objet, IMoteur_Ventilation_Mecanique_Extension, IMoteur_Ventilation_Mecanique, IMoteur_Element_Systeme_Connecte_Espace_Tampon, IMoteur_Extension, IMoteur_Ventilation_Mecanique_Multi_Fonctions
{
    /// <summary>
    /// The cast uses as, so if Data is another type pData is null and the first access throws
    /// NullReferenceException.
    /// </summary>
    private T5_Lormevext_Ventilation_Double_Flux_Data pData => Data as T5_Lormevext_Ventilation_Double_Flux_Data;

    public T5_Lormevex_Ventilation_Double_Flux_Moteur()
    {
        // The lists start empty; anything added after Convert_Data runs does not change the flows
        // computed there.
        m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
        m_Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
        m_Groupe_Collection = new COMETH_Groupe_Collection();
    }

    ~T5_Lormevex_Ventilation_Double_Flux_Moteur()
    {
    }

    /// <summary>
    /// Runs once through Initialise. It works in three passes, one per mode (heating, cooling,
    /// ECS), and each pass is gated by Id_fonction. It then computes the recycling duct
    /// conductance, the three exchanger efficiencies and the occupancy-weighted fan powers.
    /// </summary>
    private void Convert_Data()
    {
        // Index set here is what Calcul_T_AN matches against the wells' ventilation lists.
        Index = pData.Index;
        Name = pData.Name;
        // Calcul des puissances et rendements du mode CHAUFFAGE

        double Qv_soufflage_vent_seule = 0;
        // Occupied ventilation-only flows in m3/s. They are both the minimum that a boost flow
        // must reach and the denominator of every terminal share, so a zero total makes the shares
        // NaN or infinite.
        foreach (IMoteur_Ventil_Specifique_Souffle souff in m_Ventil_Specifique_Soufflage_Collection)
        {
            Qv_soufflage_vent_seule += souff.Qv_souf_dep_occ;
        }

        double Qv_reprise_vent_seule = 0;
        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            Qv_reprise_vent_seule += rep.Qv_rep_dep_occ;
        }

        if (pData.Id_fonction == E_Type_Fonct.Chauffage_seul || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement
        || pData.Id_fonction == E_Type_Fonct.Chauffage_ECS || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            if (pData.Id_mode_CH == E_Type_Mode_Boost.Pas_de_recyclage_air)
            {
                // Entered flows are in m3/h and are divided by 3600 to compare in m3/s. Example:
                // 720 m3/h is 0.2 m3/s, which throws if the ventilation-only total is 0.25.
                // Math.Abs is applied only in this check.
                if (Math.Abs(pData.Qrep_modeCH_dep_saisi / 3600) < Qv_reprise_vent_seule)
                {
                    throw new Exception("Le débit volumique d’air repris en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                }

                if (pData.Qsouf_modeCH_dep_saisi / 3600 < Qv_soufflage_vent_seule)
                {
                    throw new Exception("Le débit volumique d’air soufflé en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                }

                // Both totals start from the entered flow. The reference total then gains the
                // Ratfuitevc share of leaks, and the conditioned total gains all of them. Example:
                // 720 with 0.01 m3/s of leak and Ratfuitevc 0.5 gives 738 and 756.
                m_Qv_modeCH_rep = pData.Qrep_modeCH_dep_saisi; // Debit en entree d'UTA (m3/h)
                m_Qv_modeCH_rep_cond = pData.Qrep_modeCH_dep_saisi; // Debit en entree d'UTA en conditions thermo (m3/h)

                foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                {
                    m_Qv_modeCH_rep += 3600 * rep.Qv_rep_fuites * rep.Ratfuitevc;
                    m_Qv_modeCH_rep_cond += 3600 * rep.Qv_rep_fuites;
                }

                m_Qv_modeCH_souf = pData.Qsouf_modeCH_dep_saisi; // Debit en sortie d'UTA (m3/h)
                m_Qv_modeCH_souf_cond = pData.Qsouf_modeCH_dep_saisi; // Debit en sortie d'UTA en conditions thermo (m3/h)

                foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                {
                    m_Qv_modeCH_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                    m_Qv_modeCH_souf_cond += 3600 * sous.Qv_souf_fuites;
                }

                foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                {
                    // Each terminal gets the entered flow in proportion to its ventilation-only
                    // flow, plus its own leak share. Example: terminals at 0.1 and 0.3 m3/s with
                    // 800 m3/h entered get 200 and 600 before leaks.
                    sous.Qv_modeCH_souf = (pData.Qsouf_modeCH_dep_saisi * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                    sous.Qv_modeCH_souf_cond = sous.Qv_modeCH_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                }

                foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                {
                    // On the extract side leaks are subtracted, so the conditioned flow is lower
                    // than the reference flow, whereas on the supply side it is higher.
                    rep.Qv_modeCH_rep = (pData.Qrep_modeCH_dep_saisi * (rep.Qv_rep_dep_occ / Qv_reprise_vent_seule)) - (3600 * rep.Qv_rep_fuites * rep.Ratfuitevc);
                    rep.Qv_modeCH_rep_cond = rep.Qv_modeCH_rep - (3600 * rep.Qv_rep_fuites * (1 - rep.Ratfuitevc));
                }
            }
            else if (pData.Id_mode_CH == E_Type_Mode_Boost.Recyclage_air_interieur)
            {
                // Leak coefficient chosen by the recycling airtightness class; any class not
                // listed gets the last value.
                if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Defaut)
                {
                    m_Kres_recyclage = 27e-6;
                }
                else if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Classe_B)
                {
                    m_Kres_recyclage = 9e-6;
                }
                else if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Classe_C)
                {
                    m_Kres_recyclage = 3e-6;
                }
                else
                {
                    m_Kres_recyclage = 67.5e-6;
                }

                // Leakage of the recycling network. Example: Qrecycle_CH 1000, default class, m_dP
                // 80 (80^0.667 ≈ 18.6) gives 3600 × 20 × 18.6 × 27e-6, about 36 m3/h.
                m_Qv_recycle_CH_fuites = 3600 * (0.02 * pData.Qrecycle_CH) * Math.Pow(m_dP, 0.667) * m_Kres_recyclage;
                m_Qv_recycle_CH = pData.Qrecycle_CH + (pData.Rat_vc_recyclage * m_Qv_recycle_CH_fuites);
                m_Qv_recycle_CH_cond = pData.Qrecycle_CH + m_Qv_recycle_CH_fuites;

                // Both entered flows must be positive to validate them and set the extract-side
                // flows. Otherwise only recycled plus ventilation-only supply is used, and the
                // extract-side heating fields keep their current values.
                if (pData.Qsouf_modeCH_dep_saisi > 0 && pData.Qrep_modeCH_dep_saisi > 0)
                {
                    if (pData.Qrep_modeCH_dep_saisi / 3600 < Qv_reprise_vent_seule)
                    {
                        throw new Exception("Le débit volumique d’air repris en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    }

                    if (pData.Qsouf_modeCH_dep_saisi / 3600 < Qv_soufflage_vent_seule)
                    {
                        throw new Exception("Le débit volumique d’air soufflé en mode de chauffage doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    }

                    m_Qv_modeCH_rep = pData.Qrep_modeCH_dep_saisi; // Debit en entree d'UTA (m3/h)
                    m_Qv_modeCH_rep_cond = pData.Qrep_modeCH_dep_saisi; // Debit en entree d'UTA en conditions thermo (m3/h)

                    foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                    {
                        m_Qv_modeCH_rep += 3600 * rep.Qv_rep_fuites * rep.Ratfuitevc;
                        m_Qv_modeCH_rep_cond += 3600 * rep.Qv_rep_fuites;
                    }

                    foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                    {
                        rep.Qv_modeCH_rep = (pData.Qrep_modeCH_dep_saisi * (rep.Qv_rep_dep_occ / Qv_reprise_vent_seule)) - (3600 * rep.Qv_rep_fuites * rep.Ratfuitevc);
                        rep.Qv_modeCH_rep_cond = rep.Qv_modeCH_rep - (3600 * rep.Qv_rep_fuites * (1 - rep.Ratfuitevc));
                    }

                    // Total supply leaving the unit: conditioned recycled flow, entered supply
                    // flow and ventilation-only flow (×3600 to m3/h).
                    m_Qsouf_modeCH_dep = m_Qv_recycle_CH_cond + pData.Qsouf_modeCH_dep_saisi; // debit de soufflage total en depart de l'UTA, en conditions thermo
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qsouf_modeCH_dep += 3600 * sous.Qv_souf_dep_occ;
                    }

                    m_Qv_modeCH_souf = m_Qsouf_modeCH_dep;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeCH_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                    }

                    m_Qv_modeCH_souf_cond = m_Qv_modeCH_souf;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeCH_souf_cond += 3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc);
                    }

                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        // Terminal shares are taken from this total, which includes recycling, not
                        // from the entered flow alone.
                        sous.Qv_modeCH_souf = (m_Qsouf_modeCH_dep * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                        sous.Qv_modeCH_souf_cond = sous.Qv_modeCH_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                    }


                }
                else
                {
                    // No fresh boost flow was entered, so the supply is the recycled flow plus
                    // ventilation-only flow.
                    m_Qsouf_modeCH_dep = m_Qv_recycle_CH_cond; // debit de soufflage total en depart de l'UTA, en conditions thermo
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qsouf_modeCH_dep += 3600 * sous.Qv_souf_dep_occ;
                    }

                    m_Qv_modeCH_souf = m_Qsouf_modeCH_dep;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeCH_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                    }

                    m_Qv_modeCH_souf_cond = m_Qv_modeCH_souf;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeCH_souf_cond += 3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc);
                    }

                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        sous.Qv_modeCH_souf = (m_Qsouf_modeCH_dep * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                        sous.Qv_modeCH_souf_cond = sous.Qv_modeCH_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                    }
                }
            }
        }

        // Calcul des puissances et rendements du mode REFROIDISSEMENT
        if (pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement
        || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            {
                // Ventilation sans recyclage d'air
                if (pData.Id_mode_FR == E_Type_Mode_Boost.Pas_de_recyclage_air)
                {
                    // Cooling uses the same checks and sharing as heating, but this reprise check
                    // has no Math.Abs.
                    if (pData.Qrep_modeFR_dep_saisi / 3600 < Qv_reprise_vent_seule)
                    {
                        throw new Exception("Le débit volumique d’air repris en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    }

                    if (pData.Qsouf_modeFR_dep_saisi / 3600 < Qv_soufflage_vent_seule)
                    {
                        throw new Exception("Le débit volumique d’air soufflé en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    }

                    m_Qv_modeFR_rep = pData.Qrep_modeFR_dep_saisi; // Debit en entree d'UTA (m3/h)
                    m_Qv_modeFR_rep_cond = pData.Qrep_modeFR_dep_saisi; // Debit en entree d'UTA en conditions thermo (m3/h)

                    foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                    {
                        m_Qv_modeFR_rep += 3600 * rep.Qv_rep_fuites * rep.Ratfuitevc;
                        m_Qv_modeFR_rep_cond += 3600 * rep.Qv_rep_fuites;
                    }

                    m_Qv_modeFR_souf = pData.Qsouf_modeFR_dep_saisi; // Debit en sortie d'UTA (m3/h)
                    m_Qv_modeFR_souf_cond = pData.Qsouf_modeFR_dep_saisi; // Debit en sortie d'UTA en conditions thermo (m3/h)

                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeFR_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                        m_Qv_modeFR_souf_cond += 3600 * sous.Qv_souf_fuites;
                    }

                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        sous.Qv_modeFR_souf = (pData.Qsouf_modeFR_dep_saisi * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                        sous.Qv_modeFR_souf_cond = sous.Qv_modeFR_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                    }

                    foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                    {
                        rep.Qv_modeFR_rep = (pData.Qrep_modeFR_dep_saisi * (rep.Qv_rep_dep_occ / Qv_reprise_vent_seule)) - (3600 * rep.Qv_rep_fuites * rep.Ratfuitevc);
                        rep.Qv_modeFR_rep_cond = rep.Qv_modeFR_rep - (3600 * rep.Qv_rep_fuites * (1 - rep.Ratfuitevc));
                    }
                }
                else if (pData.Id_mode_FR == E_Type_Mode_Boost.Recyclage_air_interieur)
                {
                    if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Defaut)
                    {
                        m_Kres_recyclage = 27e-6;
                    }
                    else if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Classe_B)
                    {
                        m_Kres_recyclage = 9e-6;
                    }
                    else if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Classe_C)
                    {
                        m_Kres_recyclage = 3e-6;
                    }
                    else
                    {
                        m_Kres_recyclage = 67.5e-6;
                    }

                    // Same leak formula and class coefficient as heating, applied to Qrecycle_FR.
                    m_Qv_recycle_FR_fuites = 3600 * (0.02 * pData.Qrecycle_FR) * Math.Pow(m_dP, 0.667) * m_Kres_recyclage;
                    m_Qv_recycle_FR = pData.Qrecycle_FR + (pData.Rat_vc_recyclage * m_Qv_recycle_FR_fuites);
                    m_Qv_recycle_FR_cond = pData.Qrecycle_FR + m_Qv_recycle_FR_fuites;
                    {
                        // Same rule as heating: both entered cooling flows must be positive before
                        // they are validated and shared.
                        if (pData.Qsouf_modeFR_dep_saisi > 0 && pData.Qrep_modeFR_dep_saisi > 0)
                        {
                            if (pData.Qrep_modeFR_dep_saisi / 3600 < Qv_reprise_vent_seule)
                            {
                                throw new Exception("Le débit volumique d’air repris en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                            }

                            if (pData.Qsouf_modeFR_dep_saisi / 3600 < Qv_soufflage_vent_seule)
                            {
                                throw new Exception("Le débit volumique d’air soufflé en mode de Refroidissement doit être supérieur ou égal au débit volumique en mode ventilation seule");
                            }

                            m_Qv_modeFR_rep = pData.Qrep_modeFR_dep_saisi; // Debit en entree d'UTA (m3/h)
                            m_Qv_modeFR_rep_cond = pData.Qrep_modeFR_dep_saisi; // Debit en entree d'UTA en conditions thermo (m3/h)

                            foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                            {
                                m_Qv_modeFR_rep += 3600 * rep.Qv_rep_fuites * rep.Ratfuitevc;
                                m_Qv_modeFR_rep_cond += 3600 * rep.Qv_rep_fuites;
                            }

                            foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                            {
                                rep.Qv_modeFR_rep = (pData.Qrep_modeFR_dep_saisi * (rep.Qv_rep_dep_occ / Qv_reprise_vent_seule)) - (3600 * rep.Qv_rep_fuites * rep.Ratfuitevc);
                                rep.Qv_modeFR_rep_cond = rep.Qv_modeFR_rep - (3600 * rep.Qv_rep_fuites * (1 - rep.Ratfuitevc));
                            }

                            m_Qsouf_modeFR_dep = m_Qv_recycle_FR_cond + pData.Qsouf_modeFR_dep_saisi; // debit de soufflage total en depart de l'UTA, en conditions thermo
                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                m_Qsouf_modeFR_dep += 3600 * sous.Qv_souf_dep_occ;
                            }

                            m_Qv_modeFR_souf = m_Qsouf_modeFR_dep;
                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                m_Qv_modeFR_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                            }

                            m_Qv_modeFR_souf_cond = m_Qv_modeFR_souf;
                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                m_Qv_modeFR_souf_cond += 3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc);
                            }

                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                sous.Qv_modeFR_souf = (m_Qsouf_modeFR_dep * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                                sous.Qv_modeFR_souf_cond = sous.Qv_modeFR_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                            }


                        }
                        else
                        {
                            m_Qsouf_modeFR_dep = m_Qv_recycle_FR_cond; // debit de soufflage total en depart de l'UTA, en conditions thermo
                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                m_Qsouf_modeFR_dep += 3600 * sous.Qv_souf_dep_occ;
                            }

                            m_Qv_modeFR_souf = m_Qsouf_modeFR_dep;
                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                m_Qv_modeFR_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                            }

                            m_Qv_modeFR_souf_cond = m_Qv_modeFR_souf;
                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                m_Qv_modeFR_souf_cond += 3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc);
                            }

                            foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                            {
                                sous.Qv_modeFR_souf = (m_Qsouf_modeFR_dep * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                                sous.Qv_modeFR_souf_cond = sous.Qv_modeFR_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                            }
                        }
                    }
                }
            }
        }

        // Calcul des puissances et rendements du mode ECS
        if (pData.Id_fonction == E_Type_Fonct.ECS_seul
        || pData.Id_fonction == E_Type_Fonct.Chauffage_ECS
        || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            if (pData.Id_mode_ECS == E_Type_Mode_Boost.Pas_de_recyclage_air)
            {
                // ECS uses the same checks and sharing, with the ECS entered flows.
                if (pData.Qrep_modeECS_dep_saisi / 3600 < Qv_reprise_vent_seule)
                {
                    throw new Exception("Le débit volumique d’air repris en mode ECS doit être supérieur ou égal au débit volumique en mode ventilation seule");
                }

                if (pData.Qsouf_modeECS_dep_saisi / 3600 < Qv_soufflage_vent_seule)
                {
                    throw new Exception("Le débit volumique d’air soufflé en mode ECS doit être supérieur ou égal au débit volumique en mode ventilation seule");
                }

                m_Qv_modeECS_rep = pData.Qrep_modeECS_dep_saisi; // Debit en entree d'UTA (m3/h)
                m_Qv_modeECS_rep_cond = pData.Qrep_modeECS_dep_saisi; // Debit en entree d'UTA en conditions thermo (m3/h)

                foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                {
                    m_Qv_modeECS_rep += 3600 * rep.Qv_rep_fuites * rep.Ratfuitevc;
                    m_Qv_modeECS_rep_cond += 3600 * rep.Qv_rep_fuites;
                }

                m_Qv_modeECS_souf = pData.Qsouf_modeECS_dep_saisi; // Debit en sortie d'UTA (m3/h)
                m_Qv_modeECS_souf_cond = pData.Qsouf_modeECS_dep_saisi; // Debit en sortie d'UTA en conditions thermo (m3/h)

                foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                {
                    m_Qv_modeECS_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                    m_Qv_modeECS_souf_cond += 3600 * sous.Qv_souf_fuites;
                }

                foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                {
                    sous.Qv_modeECS_souf = (pData.Qsouf_modeECS_dep_saisi * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                    sous.Qv_modeECS_souf_cond = sous.Qv_modeECS_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                }

                foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                {
                    rep.Qv_modeECS_rep = (pData.Qrep_modeECS_dep_saisi * (rep.Qv_rep_dep_occ / Qv_reprise_vent_seule)) - (3600 * rep.Qv_rep_fuites * rep.Ratfuitevc);
                    rep.Qv_modeECS_rep_cond = rep.Qv_modeECS_rep - (3600 * rep.Qv_rep_fuites * (1 - rep.Ratfuitevc));
                }
            }
            else if (pData.Id_mode_ECS == E_Type_Mode_Boost.Recyclage_air_interieur)
            {
                if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Defaut)
                {
                    m_Kres_recyclage = 27e-6;
                }
                else if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Classe_B)
                {
                    m_Kres_recyclage = 9e-6;
                }
                else if (pData.Classe_Etancheite_Recyclage == E_Classe_Etancheite.Classe_C)
                {
                    m_Kres_recyclage = 3e-6;
                }
                else
                {
                    m_Kres_recyclage = 67.5e-6;
                }

                // Same leak formula, applied to Qrecycle_ECS; the coefficient is chosen again from
                // the same class.
                m_Qv_recycle_ECS_fuites = 3600 * (0.02 * pData.Qrecycle_ECS) * Math.Pow(m_dP, 0.667) * m_Kres_recyclage;
                m_Qv_recycle_ECS = pData.Qrecycle_ECS + (pData.Rat_vc_recyclage * m_Qv_recycle_ECS_fuites);
                m_Qv_recycle_ECS_cond = pData.Qrecycle_ECS + m_Qv_recycle_ECS_fuites;

                // Same rule as the other modes: both entered ECS flows must be positive before the
                // extract side is set.
                if (pData.Qsouf_modeECS_dep_saisi > 0 && pData.Qrep_modeECS_dep_saisi > 0)
                {
                    if (pData.Qrep_modeECS_dep_saisi / 3600 < Qv_reprise_vent_seule)
                    {
                        throw new Exception("Le débit volumique d’air repris en mode ECS doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    }

                    if (pData.Qsouf_modeECS_dep_saisi / 3600 < Qv_soufflage_vent_seule)
                    {
                        throw new Exception("Le débit volumique d’air soufflé en mode ECS doit être supérieur ou égal au débit volumique en mode ventilation seule");
                    }

                    m_Qv_modeECS_rep = pData.Qrep_modeECS_dep_saisi; // Debit en entree d'UTA (m3/h)
                    m_Qv_modeECS_rep_cond = pData.Qrep_modeECS_dep_saisi; // Debit en entree d'UTA en conditions thermo (m3/h)

                    foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                    {
                        m_Qv_modeECS_rep += 3600 * rep.Qv_rep_fuites * rep.Ratfuitevc;
                        m_Qv_modeECS_rep_cond += 3600 * rep.Qv_rep_fuites;
                    }

                    foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
                    {
                        rep.Qv_modeECS_rep = (pData.Qrep_modeECS_dep_saisi * (rep.Qv_rep_dep_occ / Qv_reprise_vent_seule)) - (3600 * rep.Qv_rep_fuites * rep.Ratfuitevc);
                        rep.Qv_modeECS_rep_cond = rep.Qv_modeECS_rep - (3600 * rep.Qv_rep_fuites * (1 - rep.Ratfuitevc));
                    }

                    m_Qsouf_modeECS_dep = m_Qv_recycle_ECS_cond + pData.Qsouf_modeECS_dep_saisi; // debit de soufflage total en depart de l'UTA, en conditions thermo
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qsouf_modeECS_dep += 3600 * sous.Qv_souf_dep_occ;
                    }

                    m_Qv_modeECS_souf = m_Qsouf_modeECS_dep;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeECS_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                    }

                    m_Qv_modeECS_souf_cond = m_Qv_modeECS_souf;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeECS_souf_cond += 3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc);
                    }

                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        sous.Qv_modeECS_souf = (m_Qsouf_modeECS_dep * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                        sous.Qv_modeECS_souf_cond = sous.Qv_modeECS_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                    }
                }
                else
                {
                    m_Qsouf_modeECS_dep = m_Qv_recycle_ECS_cond; // debit de soufflage total en depart de l'UTA, en conditions thermo
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qsouf_modeECS_dep += 3600 * sous.Qv_souf_dep_occ;
                    }

                    m_Qv_modeECS_souf = m_Qsouf_modeECS_dep;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeECS_souf += 3600 * sous.Qv_souf_fuites * sous.Ratfuitevc;
                    }

                    m_Qv_modeECS_souf_cond = m_Qv_modeECS_souf;
                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        m_Qv_modeECS_souf_cond += 3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc);
                    }

                    foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
                    {
                        sous.Qv_modeECS_souf = (m_Qsouf_modeECS_dep * (sous.Qv_souf_dep_occ / Qv_soufflage_vent_seule)) + (3600 * sous.Qv_souf_fuites * sous.Ratfuitevc);
                        sous.Qv_modeECS_souf_cond = sous.Qv_modeECS_souf + (3600 * sous.Qv_souf_fuites * (1 - sous.Ratfuitevc));
                    }
                }
            }
        }

        // A single duct conductance serves all modes, built from the largest recycled flow.
        // Example: max 1000 gives 20, and with Rrecyclage 0.5 the result is 20 / 0.52, about 38.5.
        double m_Qv_recycle_max = 0.02 * Math.Max(Math.Max(pData.Qrecycle_FR, pData.Qrecycle_CH), pData.Qrecycle_ECS);
        m_H_cond_recyclage = m_Qv_recycle_max / (pData.Rrecyclage + 0.02);

        // Calcul des epsilon
        if (pData.Id_mode_CH == E_Type_Mode_Boost.Recyclage_air_interieur
        && (pData.Qsouf_modeCH_dep_saisi.Equals(0) || pData.Qrep_modeCH_dep_saisi.Equals(0)))
        {
            // A recycling mode without a fresh boost flow uses the global Epsilon with a
            // certification factor: 1 if certified, 0.9 if justified, otherwise 0.8 capped at 0.5.
            // Example: 0.85 uncertified gives 0.5.
            if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_CH = pData.Epsilon;
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_CH = pData.Epsilon * 0.9;
            }
            else
            {
                m_Epsilon_CH = Math.Min(pData.Epsilon * 0.8, 0.5);
            }
        }
        else if (pData.Id_fonction == E_Type_Fonct.Chauffage_seul || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement
        || pData.Id_fonction == E_Type_Fonct.Chauffage_ECS || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            // The mode-specific certificate is checked first; its entered efficiency is used as
            // is, or with 0.9.
            if (pData.Certificat_Efficacite_Echangeur_Ch == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_CH = pData.Epsilon_CH_saisi;
            }
            else if (pData.Certificat_Efficacite_Echangeur_Ch == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_CH = pData.Epsilon_CH_saisi * 0.9;
            }
            else if (pData.Certificat_Efficacite_Echangeur_Ch == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_CH = Math.Min(pData.Epsilon_CH_saisi * 0.8, 0.5);
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                // Falls back to the global Epsilon, derated by min(1, 1 - 0.4 ln(boost supply /
                // ventilation-only supply)). A ratio of 2 gives 0.72; a ratio of 1 or less gives
                // 1; a boost of zero gives ln 0 = minus infinity, which also caps at 1.
                m_Epsilon_CH = pData.Epsilon * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeCH_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_CH = pData.Epsilon * 0.9 * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeCH_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
            else
            {
                // Neither certificate applies: the 0.8 factor capped at 0.5, times the same flow
                // derating.
                m_Epsilon_CH = Math.Min(pData.Epsilon * 0.8, 0.5) * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeCH_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
        }

        // Same efficiency rules for cooling, gated on the cooling functions.
        if (pData.Id_mode_FR == E_Type_Mode_Boost.Recyclage_air_interieur
        && (pData.Qsouf_modeFR_dep_saisi.Equals(0) || pData.Qrep_modeFR_dep_saisi.Equals(0)))
        {
            if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_FR = pData.Epsilon;
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_FR = pData.Epsilon * 0.9;
            }
            else
            {
                m_Epsilon_FR = Math.Min(pData.Epsilon * 0.8, 0.5);
            }
        }
        else if (pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement
        || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            if (pData.Certificat_Efficacite_Echangeur_Fr == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_FR = pData.Epsilon_FR_saisi;
            }
            else if (pData.Certificat_Efficacite_Echangeur_Fr == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_FR = pData.Epsilon_FR_saisi * 0.9;
            }
            else if (pData.Certificat_Efficacite_Echangeur_Fr == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_FR = Math.Min(pData.Epsilon_FR_saisi * 0.8, 0.5);
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_FR = pData.Epsilon * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeFR_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_FR = pData.Epsilon * 0.9 * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeFR_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
            else
            {
                m_Epsilon_FR = Math.Min(pData.Epsilon * 0.8, 0.5) * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeFR_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
        }

        // Same efficiency rules for ECS, gated on the ECS functions.
        if (pData.Id_mode_ECS == E_Type_Mode_Boost.Recyclage_air_interieur
        && (pData.Qsouf_modeECS_dep_saisi.Equals(0) || pData.Qrep_modeECS_dep_saisi.Equals(0)))
        {
            if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_ECS = pData.Epsilon;
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_ECS = pData.Epsilon * 0.9;
            }
            else
            {
                m_Epsilon_ECS = Math.Min(pData.Epsilon * 0.8, 0.5);
            }
        }
        else if (pData.Id_fonction == E_Type_Fonct.ECS_seul
        || pData.Id_fonction == E_Type_Fonct.Chauffage_ECS
        || pData.Id_fonction == E_Type_Fonct.Chauffage_Refroidissement_ECS)
        {
            if (pData.Certificat_Efficacite_Echangeur_ECS == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_ECS = pData.Epsilon_ECS_saisi;
            }
            else if (pData.Certificat_Efficacite_Echangeur_ECS == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_ECS = pData.Epsilon_ECS_saisi * 0.9;
            }
            else if (pData.Certificat_Efficacite_Echangeur_ECS == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_ECS = Math.Min(pData.Epsilon_ECS_saisi * 0.8, 0.5);
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Certifiee)
            {
                m_Epsilon_ECS = pData.Epsilon * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeECS_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
            else if (pData.Certificat_Efficacite_Echangeur == RE2020.RT_Certificat_Efficacite_Echangeur.Efficacite_Echangeur_Justifiee)
            {
                m_Epsilon_ECS = pData.Epsilon * 0.9 * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeECS_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
            else
            {
                m_Epsilon_ECS = Math.Min(pData.Epsilon * 0.8, 0.5) * Math.Min(1, 1 - 0.4 * Math.Log(pData.Qsouf_modeECS_dep_saisi / (3600 * Qv_soufflage_vent_seule)));
            }
        }

        // Puissance ventilation en pointe pour définir les consommations en base
        double Nbre_h = 168;
        // Starts from the first supply terminal's Dugd, else the first extract terminal's, else 0.
        // The loops below then take the maximum over all terminals.
        double Type_Durée_Max = m_Ventil_Specifique_Soufflage_Collection.Count > 0 ? m_Ventil_Specifique_Soufflage_Collection[0].Dugd : (m_Ventil_Specifique_Repris_Collection.Count > 0 ? m_Ventil_Specifique_Repris_Collection[0].Dugd : 0);

        foreach (IMoteur_Ventil_Specifique_Souffle ventil in m_Ventil_Specifique_Soufflage_Collection)
        {
            Type_Durée_Max = Math.Max(Type_Durée_Max, ventil.Dugd);
        }

        foreach (IMoteur_Ventil_Specifique_Repris ventil in m_Ventil_Specifique_Repris_Collection)
        {
            Type_Durée_Max = Math.Max(Type_Durée_Max, ventil.Dugd);
        }

        // Time-weighted average of peak and base fan power over Nbre_h = 168 hours. Example: peak
        // 100, base 40, Dugd 60 gives (6000 + 4320) / 168, about 61.4.
        m_Pvent_rep_occ = (pData.Pvent_pointe_rep * Type_Durée_Max + pData.Pvent_base_rep * (Nbre_h - Type_Durée_Max)) / Nbre_h;
        m_Pvent_souf_occ = (pData.Pvent_pointe_souf * Type_Durée_Max + pData.Pvent_base_souf * (Nbre_h - Type_Durée_Max)) / Nbre_h;

        // Seeds the current and previous-hour densities so the first hourly step has defined
        // values for its _h_1 terms.
        m_Rho_air_souffle = m_Rho_ref;
        m_Rho_air_souffle_h_1 = m_Rho_ref;
        m_Rho_air_recyclage = m_Rho_ref;
        m_Rho_air_recyclage_h_1 = m_Rho_ref;
    }

    /// <summary>
    /// Clears only the fan consumption; temperatures and flows keep the values from the last boost
    /// calculation.
    /// </summary>
    private void Calcul_Sans_Chauffage()
    {
        m_C_vent = 0;
    }
}
