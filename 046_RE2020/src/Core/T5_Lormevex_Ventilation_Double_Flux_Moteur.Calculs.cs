/*
 * Computes one simulation step of a double-flow ventilation unit running in a boost mode: heating,
 * hot water (ECS) or cooling, each either with extra airflow only or with indoor air recycling.
 * Each mode has an entry method that calls its steps in a fixed order. First it loads the mode's
 * fan powers. Then it sets the inlet air temperature, then the extract-side temperatures. Those
 * fill m_Qm_rep_cond and m_T_extr2, which the supply side reads next. Finally the fan power is
 * shared among the terminals. The supply step rewrites each supply terminal's density, temperature
 * and flow, and adds the resulting heating or cooling difference to that terminal. A cooling step
 * may also add a dehumidification term.
 */
using System;
using System.Xml.Serialization;
using RE2020.Core.Engine;

namespace RE2020.Core;

internal partial class T5_Lormevex_Ventilation_Double_Flux_Moteur
{

    #region Méthodes

    /// <summary>
    /// Splits the mode's supply fan power and extract fan power among the terminals in proportion
    /// to each terminal's Qm. For example, supply terminals with Qm 0.1 and 0.3 and m_Pvent_souf 40
    /// receive 10 and 30. If a side's Qm values sum to zero, that side's terminals get NaN or
    /// infinity rather than an exception, because the arithmetic is in double.
    /// </summary>
    private void Calcul_Conso_Bouches()
    {
        double m_Qm_souf = 0;        // somme des débits massiques des consos mécaniques spécifiques
        double m_Qm_rep = 0;     //somme des débits massiques des consos mécaniques spécifiques

        // The total has to be complete before any share is assigned, so the sum and the split are
        // two separate passes over the same list.
        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            m_Qm_souf += sous.Qm;
        }

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            sous.C_vent_Qv = m_Pvent_souf * sous.Qm / m_Qm_souf;
        }

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            m_Qm_rep += rep.Qm;
        }

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            rep.C_vent_Qv = m_Pvent_rep * rep.Qm / m_Qm_rep;
        }
    }

    /// <summary>
    /// Starts from the outdoor temperature, then overrides it when this unit's Index appears in a
    /// climatic well's or hydraulic well's ventilation list of the parent zone. The hydraulic loop
    /// runs second, so it wins if the unit is listed under both kinds of well.
    /// </summary>
    private void Calcul_T_AN()
    {
        m_T_AN = Theta_ext.Valeur;
        foreach (COMETH_Puits_Climatique puit_Climatique in ParentZone.Puits_Climatique_Collection)
        {
            foreach (IMoteur_Ventilation_Mecanique ventil in puit_Climatique.Ventilation_Mecanique_Collection)
            {
                // The cast needs every listed item to be a COMETH_Ventilation_Mecanique; any other
                // type throws InvalidCastException.
                if (((COMETH_Ventilation_Mecanique)ventil).Index == this.Index)
                {
                    m_T_AN = puit_Climatique.T_air_out;
                }
            }
        }

        foreach (COMETH_Puits_Hydraulique puit_Hydraulique in ParentZone.Puits_Hydraulique_Collection)
        {
            foreach (COMETH_Base_Ventilation_Mecanique ventil in puit_Hydraulique.Ventilation_Mecanique_Collection)
            {
                if (((COMETH_Ventilation_Mecanique)ventil).Index == this.Index)
                {
                    // Outdoor temperature raised by the battery factor times the water-to-outdoor
                    // gap. Example: outdoor 0, E_batt_h 0.6, water out 10 gives 6.
                    m_T_AN = Climat.Theta_ext.Valeur + puit_Hydraulique.E_batt_h * (puit_Hydraulique.Theta_eau_out_PH - Theta_ext.Valeur);
                }
            }
        }

    }

    #region Mode_Chauffage
    /// <summary>
    /// Calcul des débits dans le cas du mode surdébit d'air
    /// </summary>
    private void Calcul_Chauffage_Boost_Surdebit_air()
    {
        // Loads the heating fan powers first, because the extraction step, the supply step and
        // Calcul_Conso_Bouches all read m_Pvent_rep and m_Pvent_souf.
        Calcul_Conso_vent_CH();
        // m_T_AN must be current before extraction and supply, since both recovery formulas are
        // written relative to it.
        Calcul_T_AN();
        // Extraction runs before supply because the supply temperature uses m_T_extr2 computed
        // here.
        Calcul_T_extraction_CH_surdebit();
        Calcul_T_air_souffle_CH_surdebit();
        Calcul_Conso_Bouches();
    }

    /// <summary>
    /// Builds three extract temperatures. T_extr1 is the mass-weighted mean of each terminal's duct
    /// outlet temperature. T_extr2 adds the extract fan heat. T_extr3 removes the heat handed to
    /// the exchanger unless the bypass is on.
    /// </summary>
    private void Calcul_T_extraction_CH_surdebit()
    {
        // Added to each terminal's duct resistance when forming the duct conductance K.
        double m_h_conv = 0.02;

        double Num = 0;
        double Den = 0;
        // Den is the sum of density times conditioned flow in m3/h. Divided by 3600 it gives the
        // extract mass flow in kg/s, and it is also the weight total for T_extr1.
        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            Den += rep.Rho_Int * rep.Qv_modeCH_rep_cond;
        }
        m_Qm_rep_cond = Den / 3600;
        m_Qm_air_extrait = m_Qm_rep_cond;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            // Duct conductance is scaled by (1 - Ratfuitevc), so a terminal with Ratfuitevc 1
            // exchanges no heat with its surroundings.
            double K_rep = (1 - rep.Ratfuitevc) * rep.A_cond_rep / (rep.R_rep + m_h_conv);

            // Blends room temperature and outdoor temperature by m_b. With m_b 0.3, room 20 and
            // outdoor 0, this gives 14; with the default m_b of 1 it is the outdoor value alone.
            double Theta_int = (1 - m_b) * rep.Temp_Int + (m_b) * Theta_ext.Valeur;
            double Qv_fuit = rep.Qv_modeCH_rep_cond - rep.Qv_modeCH_rep;

            // Flow-weighted mix of the mean indoor air temperature and the surroundings
            // temperature. Example: 100 m3/h at 20 and 10 m3/h of leak flow at 14 over 110 m3/h
            // gives about 19.45.
            double W_int = (rep.Qv_modeCH_rep * T_air_int_moy + Qv_fuit * Theta_int) / (rep.Qv_modeCH_rep_cond);

            // The air relaxes exponentially from W_int toward Theta_int; a larger K or a smaller
            // mass flow brings it closer to Theta_int. The exponent uses the unit's total extract
            // mass flow for every terminal.
            double T_rep_cond = W_int - (W_int - Theta_int) * (1 - Math.Exp(-K_rep / (m_Ca * m_Qm_rep_cond)));

            Num += T_rep_cond * rep.Rho_Int * rep.Qv_modeCH_rep_cond;
        }

        // With no extract terminals, Den is zero and the result is NaN.
        m_T_extr1 = Num / Den;
        // Fan heat rise is m_Pel times fan power over (Ca times mass flow). Example: 100 W at 0.5
        // kg/s gives 80 / 503, about 0.16 K.
        m_T_extr2 = m_T_extr1 + m_Pel * m_Pvent_rep / (m_Ca * m_Qm_rep_cond);
        // With Ind_ByPass 1 the recovery term vanishes and T_extr3 equals T_extr2. Example:
        // Epsilon 0.8, T_extr2 20, T_AN 0 gives 4.
        m_T_extr3 = m_T_extr2 - m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);

        // Without recycling, the air leaving the unit is exactly the post-exchanger stream.
        m_T_air_extrait = m_T_extr3;
    }

    private void Calcul_T_air_souffle_CH_surdebit()
    {
        // Mirror of the extract-side recovery, so T_souf1 + T_extr3 = T_AN + T_extr2. Continuing
        // the example, 0 + 0.8 × 20 = 16, and 16 + 4 = 20.
        m_T_souf1 = m_T_AN + m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);
        // The flow here is in m3/h, hence the 3600. The previous hour's density is used because
        // this hour's density depends on the temperature being computed.
        m_T_souf2 = m_T_souf1 + 3600 * m_Pel * m_Pvent_souf / (m_Ca * m_Rho_air_souffle_h_1 * m_Qv_modeCH_souf_cond);
        m_T_air_souffle = m_T_souf2;
        // Ideal-gas density form that gives 1.2 at 20 °C (351.6 / 293), matching m_Rho_ref at
        // m_Theta_ref.
        m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
        // No recycled air enters the supply, so its humidity is the outdoor humidity.
        m_W_air_souffle = W_ext.Valeur;

        m_Qm_sou_cond = m_Rho_air_souffle * m_Qv_modeCH_souf_cond / 3600;

        double m_h_conv = 0.02;
        double K_souf;
        double Theta_int;
        double Qv_souf_entree;
        double Temp_souf;
        double m_Qm_spe_init;
        double m_Qm_supply;

        double Qsys_ch;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            K_souf = (1 - sous.Ratfuitevc) * sous.A_cond_souf / (sous.R_souf + m_h_conv);

            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;

            // Captures the terminal's previous flow (converted to m3/h), temperature and mass flow
            // before they are overwritten below, so the difference in delivered heat can be taken.
            Qv_souf_entree = 3600 * sous.Qv_souf;
            Temp_souf = sous.Temp_Souff;
            m_Qm_spe_init = sous.Rho_Souff * Qv_souf_entree / 3600;

            // From here on, Qv_souf_entree holds the boost flow in m3/h.
            Qv_souf_entree = sous.Qv_modeCH_souf;
            m_Qm_supply = m_Rho_air_souffle * Qv_souf_entree / 3600;

            // The density is set first because the duct-loss exponent on the next line reads
            // sous.Rho_Souff.
            sous.Rho_Souff = m_Rho_air_souffle;
            sous.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_int) * (1 - Math.Exp(-K_souf / (m_Ca * sous.Rho_Souff * sous.Qv_souf_cond)));
            sous.Qv_souf = Qv_souf_entree / 3600;

            sous.Calcul_Massique_Specifique();

            // Compares boost delivery with the previous delivery, relative to the mean indoor
            // temperature, and clamps negatives to zero. Example: boost 0.1 kg/s at 30 gives -1,
            // previous 0.05 kg/s at 25 gives -0.25, so the difference is -0.75 and the result is
            // 0.
            Qsys_ch = m_Ca * Math.Max(0, (m_Qm_supply * (T_air_int_moy - sous.Temp_Souff) - m_Qm_spe_init * (T_air_int_moy - Temp_souf)));

            // Accumulates onto the terminal's existing Qsys_ch instead of replacing it.
            sous.Qsys_ch += Qsys_ch;
        }
    }

    /// <summary>
    /// Calcul des débits dans le cas du mode recyclage
    /// </summary>
    private void Calcul_Chauffage_Boost_Recyclage_air()
    {
        Calcul_Conso_vent_CH();
        Calcul_T_AN();
        Calcul_T_extraction_CH_recyclage();
        Calcul_T_air_souffle_CH_recyclage();
        Calcul_Conso_Bouches();
    }

    /// <summary>
    /// Unlike the extra-airflow variant, this uses the reference flows Qv_rep and Qv_rep_cond
    /// (m3/s, hence ×3600). It does not set m_T_air_extrait; the supply recycling step derives it
    /// from m_T_extr3.
    /// </summary>
    private void Calcul_T_extraction_CH_recyclage()
    {
        double m_h_conv = 0.02;

        double Num = 0;
        double Den = 0;

        double W_rep = 0;
        double Num2 = 0;
        double Den2 = 0;
        double Qv_rep_cond = 0;

        // Gathers flow-weighted temperature, reference flow and leak flow over all terminals.
        // Qv_rep_cond keeps the last terminal's value, and the next loop uses that value for every
        // terminal.
        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            W_rep += 3600 * rep.Qv_rep * rep.Temp_Int;
            Num2 += 3600 * rep.Qv_rep;
            Den2 += 3600 * (rep.Qv_rep_cond - rep.Qv_rep);
            Qv_rep_cond = 3600 * rep.Qv_rep_cond;
        }

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            double K_rep = (1 - rep.Ratfuitevc) * rep.A_cond_rep / (rep.R_rep + m_h_conv);

            double Theta_int = (1 - m_b) * rep.Temp_Int + m_b * Theta_ext.Valeur;

            // Mixes reference air at the room temperatures with the leak share (1 - Ratfuitevc)
            // taken at Theta_int.
            double W_int = (W_rep + (1 - rep.Ratfuitevc) * Den2 * Theta_int) / (Num2 + (1 - rep.Ratfuitevc) * Den2);
            // The 3600 matches a flow in m3/h. Math.Abs keeps the exponent's sign independent of
            // the flow's sign.
            double T_rep_cond = W_int - (W_int - Theta_int) * (1 - Math.Exp(-3600 * K_rep / (m_Ca * Math.Abs(rep.Rho_Int * Qv_rep_cond))));

            Num += T_rep_cond * rep.Rho_Int * Qv_rep_cond;

            Den += rep.Rho_Int * Qv_rep_cond;
        }

        // Set here, then read by the supply step when it removes the directly recycled outdoor
        // air.
        m_Qm_rep_cond = Den / 3600;

        m_T_extr1 = Num / Den;
        m_T_extr2 = m_T_extr1 + (m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(m_Qm_rep_cond)));
        m_T_extr3 = m_T_extr2 - (m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));
    }

    /// <summary>
    /// Supply air is a mass-weighted mix of two streams: fresh air after the exchanger (T_souf1)
    /// and indoor air that cooled in the recycling duct. Fan heat is then added to the mix.
    /// </summary>
    private void Calcul_T_air_souffle_CH_recyclage()
    {
        m_T_souf1 = m_T_AN + m_Epsilon_CH * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN);

        double m_h_conv = 0.02;

        double rho_j_souf_cond = 0;

        double Qv_tot_modeCH_souf = 0;
        double W_int_tot = 0;

        double m_W_i_moy = 0;
        double Theta_int_moy = 0;
        double Temp_int_moy = 0;

        double Theta_int;
        double K_souf;
        double Qv_souf_entree;
        double Temp_souf_init;
        double m_Qm_spe;
        double m_Qm_spe_rec_cond;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            // Sum of terminal flow times density; it is combined below with the recycled term
            // divided by 3600 to form the supply mass flow.
            rho_j_souf_cond += sous.Qv_souf_cond * sous.Rho_Souff;
            Qv_tot_modeCH_souf += sous.Qv_modeCH_souf;
            W_int_tot += (sous.Qv_modeCH_souf * sous.W_Int);
        }

        // Divides by the member total m_Qv_modeCH_souf set in Convert_Data, not by the local total
        // summed above.
        m_W_i_moy_recyclage = W_int_tot / m_Qv_modeCH_souf;

        Temp_int_moy = 0;
        Theta_int_moy = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;
            Theta_int_moy += Theta_int * sous.Qv_modeCH_souf;
            Temp_int_moy += sous.Temp_Int * sous.Qv_modeCH_souf;
        }

        // Both means are weighted by boost flow; a zero total flow makes them NaN.
        Theta_int_moy /= Qv_tot_modeCH_souf;
        Temp_int_moy /= Qv_tot_modeCH_souf;

        // Recycled air at the mean room temperature mixed with recycling leaks at Theta_int_moy,
        // weighted by (1 - Rat_vc_recyclage).
        m_W_i_moy = (m_Qv_recycle_CH * Temp_int_moy + (1 - pData.Rat_vc_recyclage) * m_Qv_recycle_CH_fuites * Theta_int_moy) / m_Qv_recycle_CH_cond;

        m_Qm_sou_cond = rho_j_souf_cond + m_Rho_air_recyclage * m_Qv_recycle_CH_cond / 3600;

        // Duct cooling of the recycled stream, using m_H_cond_recyclage from Convert_Data and the
        // previous hour's density.
        m_T_air_recyclage = m_W_i_moy - (m_W_i_moy - Theta_int_moy) * (1 - Math.Exp(-3600 * m_H_cond_recyclage / (m_Ca * m_Rho_air_recyclage_h_1 * m_Qv_recycle_CH_cond)));
        m_Rho_air_recyclage = 351.6 / (273 + m_T_air_recyclage);

        m_T_souf_melange = (rho_j_souf_cond * m_T_souf1 + m_Rho_air_recyclage * m_Qv_recycle_CH_cond * m_T_air_recyclage / 3600) / m_Qm_sou_cond;
        // The mass flow is already in kg/s here, so there is no 3600 factor, unlike the
        // extra-airflow variant.
        m_T_souf2 = m_T_souf_melange + (m_Pel * m_Pvent_souf / (m_Ca * m_Qm_sou_cond));
        m_T_air_souffle = m_T_souf2;
        m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
        // Supply humidity is a mass-weighted mix of outdoor humidity and mean indoor humidity.
        m_W_air_souffle = (rho_j_souf_cond * W_ext.Valeur + m_Rho_air_souffle * m_Qv_recycle_CH * m_W_i_moy_recyclage / 3600) / m_Qm_sou_cond;

        // Outdoor air recycled straight back (Qrecycle_CH_ext, m3/h) is removed from the air that
        // leaves the unit.
        m_Qm_air_extrait = m_Qm_rep_cond - (Rho_ext.Valeur * pData.Qrecycle_CH_ext / 3600);

        // Energy balance that removes that stream at T_AN. Example: 0.5 kg/s at 5, less 0.12 kg/s
        // at 0, gives 2.5 / 0.38, about 6.6.
        m_T_air_extrait = (m_Qm_rep_cond * m_T_extr3 - Rho_ext.Valeur * pData.Qrecycle_CH_ext * m_T_AN / 3600) / m_Qm_air_extrait;

        double Qsys_ch = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;

            K_souf = (1 - sous.Ratfuitevc) * sous.A_cond_souf / (sous.R_souf + m_h_conv);

            Qv_souf_entree = 3600 * sous.Qv_souf;
            Temp_souf_init = sous.Temp_Souff;
            m_Qm_spe = sous.Rho_Souff * Qv_souf_entree / 3600;

            Qv_souf_entree = sous.Qv_modeCH_souf;
            m_Qm_spe_rec_cond = sous.Rho_Souff * Qv_souf_entree / 3600;

            sous.Rho_Souff = m_Rho_air_souffle;
            sous.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_int) * (1 - Math.Exp(-K_souf / (m_Ca * sous.Qv_souf_cond * sous.Rho_Souff)));
            sous.Qv_souf = Qv_souf_entree / 3600;

            sous.Calcul_Massique_Specifique();

            Qsys_ch = m_Ca * Math.Max(0, (m_Qm_spe_rec_cond * (T_air_int_moy - sous.Temp_Souff) - m_Qm_spe * (T_air_int_moy - Temp_souf_init)));

            sous.Qsys_ch += Qsys_ch;
        }
    }

    /// <summary>
    /// Loads the heating-mode fan powers; m_C_vent is their sum, exposed through C_Vent.
    /// </summary>
    private void Calcul_Conso_vent_CH()
    {
        m_Pvent_rep = pData.Pvent_modeCH_rep;
        m_Pvent_souf = pData.Pvent_modeCH_souf;
        m_C_vent = m_Pvent_rep + m_Pvent_souf;
    }
    #endregion

    #region Mode_ECS
    /// <summary>
    /// Calcul des débits dans le cas du mode surdébit d'air
    /// </summary>
    private void Calcul_ECS_Boost_Surdebit_air()
    {
        // Same order and reasons as the heating entry points, with the ECS fan powers and the ECS
        // efficiency.
        Calcul_Conso_vent_ECS();
        Calcul_T_AN();
        Calcul_T_extraction_ECS_surdebit();
        Calcul_T_air_souffle_ECS_surdebit();
        Calcul_Conso_Bouches();
    }

    private void Calcul_T_extraction_ECS_surdebit()
    {
        double m_h_conv = 0.02;

        double Num = 0;
        double Den = 0;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            Den += rep.Rho_Int * rep.Qv_modeECS_rep_cond;
        }

        m_Qm_rep_cond = Den / 3600;
        m_Qm_air_extrait = m_Qm_rep_cond;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            double K_rep = (1 - rep.Ratfuitevc) * rep.A_cond_rep / (rep.R_rep + m_h_conv);

            double Theta_int = (1 - m_b) * rep.Temp_Int + m_b * Theta_ext.Valeur;
            double Qv_fuit = rep.Qv_modeECS_rep_cond - rep.Qv_modeECS_rep;

            double W_int = (rep.Qv_modeECS_rep * T_air_int_moy + Qv_fuit * Theta_int) / (rep.Qv_modeECS_rep_cond);

            double T_rep_cond = W_int - (W_int - Theta_int) * (1 - Math.Exp(-K_rep / (m_Ca * m_Qm_rep_cond)));

            Num += T_rep_cond * rep.Rho_Int * rep.Qv_modeECS_rep_cond;
        }

        m_T_extr1 = Num / Den;

        m_T_extr2 = m_T_extr1 + (m_Pel * m_Pvent_rep / (m_Ca * m_Qm_rep_cond));
        m_T_extr3 = m_T_extr2 - (m_Epsilon_ECS * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));

        m_T_air_extrait = m_T_extr3;
    }

    /// <summary>
    /// Same temperature chain as heating. However, the terminal loop here updates density,
    /// temperature and flow only, and adds no Qsys term.
    /// </summary>
    private void Calcul_T_air_souffle_ECS_surdebit()
    {
        m_T_souf1 = m_T_AN + (m_Epsilon_ECS * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));
        m_T_souf2 = m_T_souf1 + (3600 * m_Pel * m_Pvent_souf / (m_Ca * m_Rho_air_souffle_h_1 * m_Qv_modeECS_souf_cond));
        m_T_air_souffle = m_T_souf2;
        m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
        m_W_air_souffle = W_ext.Valeur;

        m_Qm_sou_cond = m_Rho_air_souffle * m_Qv_modeECS_souf_cond / 3600;

        double m_h_conv = 0.02;
        double K_souf;
        double Theta_int;
        double Qv_souf_entree;
        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            K_souf = (1 - sous.Ratfuitevc) * sous.A_cond_souf / (sous.R_souf + m_h_conv);

            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;

            Qv_souf_entree = sous.Qv_modeECS_souf;

            sous.Rho_Souff = m_Rho_air_souffle;
            // Duct loss toward Theta_int, evaluated after the terminal's density was set to the
            // new supply density.
            sous.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_int) * (1 - Math.Exp(-K_souf / (m_Ca * sous.Rho_Souff * sous.Qv_souf_cond)));
            sous.Qv_souf = Qv_souf_entree / 3600;

            sous.Calcul_Massique_Specifique();
        }

    }

    /// <summary>
    /// Calcul des débits dans le cas du mode recyclage
    /// </summary>
    private void Calcul_ECS_Boost_Recyclage_air()
    {
        Calcul_Conso_vent_ECS();
        Calcul_T_AN();
        Calcul_T_extraction_ECS_recyclage();
        Calcul_T_air_souffle_ECS_recyclage();
        Calcul_Conso_Bouches();
    }

    /// <summary>
    /// Same structure as the heating recycling extraction, with m_Epsilon_ECS.
    /// </summary>
    private void Calcul_T_extraction_ECS_recyclage()
    {
        double m_h_conv = 0.02;

        double Num = 0;
        double Den = 0;

        double W_rep = 0;
        double Num2 = 0;
        double Den2 = 0;

        double Qv_rep_cond = 0;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            W_rep += 3600 * rep.Qv_rep * rep.Temp_Int;
            Num2 += 3600 * rep.Qv_rep;
            Den2 += 3600 * (rep.Qv_rep_cond - rep.Qv_rep);
            Qv_rep_cond = 3600 * rep.Qv_rep_cond;
        }

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            double K_rep = (1 - rep.Ratfuitevc) * rep.A_cond_rep / (rep.R_rep + m_h_conv);

            double Theta_int = (1 - m_b) * rep.Temp_Int + m_b * Theta_ext.Valeur;

            double W_int = (W_rep + (1 - rep.Ratfuitevc) * Den2 * Theta_int) / (Num2 + (1 - rep.Ratfuitevc) * Den2);

            double T_rep_cond = W_int - (W_int - Theta_int) * (1 - Math.Exp(-3600 * K_rep / (m_Ca * Math.Abs(rep.Rho_Int * Qv_rep_cond))));

            Num += T_rep_cond * rep.Rho_Int * Qv_rep_cond;
            Den += rep.Rho_Int * Qv_rep_cond;
        }

        m_Qm_rep_cond = Den / 3600;

        m_T_extr1 = Num / Den;
        m_T_extr2 = m_T_extr1 + (m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(m_Qm_rep_cond)));
        m_T_extr3 = m_T_extr2 - (m_Epsilon_ECS * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));
    }

    /// <summary>
    /// Same as the heating recycling supply, with ECS flows. As in the ECS extra-airflow variant,
    /// it adds no Qsys term to the terminals.
    /// </summary>
    private void Calcul_T_air_souffle_ECS_recyclage()
    {
        m_T_souf1 = m_T_AN + (m_Epsilon_ECS * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));

        double m_h_conv = 0.02;

        double rho_j_souf_cond = 0;

        double Qv_tot_modeECS_souf = 0;
        double W_int_tot = 0;

        double m_W_i_moy = 0;
        double Theta_int_moy = 0;
        double Temp_int_moy = 0;

        double Theta_int;
        double K_souf;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            rho_j_souf_cond += sous.Qv_souf_cond * sous.Rho_Souff;
            Qv_tot_modeECS_souf += sous.Qv_modeECS_souf;
            W_int_tot += (sous.Qv_modeECS_souf * sous.W_Int);
        }

        m_W_i_moy_recyclage = W_int_tot / m_Qv_modeECS_souf;

        Temp_int_moy = 0;
        Theta_int_moy = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;
            Theta_int_moy += Theta_int * sous.Qv_modeECS_souf;
            Temp_int_moy += sous.Temp_Int * sous.Qv_modeECS_souf;
        }

        Theta_int_moy /= Qv_tot_modeECS_souf;
        Temp_int_moy /= Qv_tot_modeECS_souf;

        m_W_i_moy = (m_Qv_recycle_ECS * Temp_int_moy + (1 - pData.Rat_vc_recyclage) * m_Qv_recycle_ECS_fuites * Theta_int_moy) / m_Qv_recycle_ECS_cond;

        m_Qm_sou_cond = rho_j_souf_cond + m_Rho_air_recyclage * m_Qv_recycle_ECS_cond / 3600;

        m_T_air_recyclage = m_W_i_moy - (m_W_i_moy - Theta_int_moy) * (1 - Math.Exp(-3600 * m_H_cond_recyclage / (m_Ca * m_Rho_air_recyclage_h_1 * m_Qv_recycle_ECS_cond)));
        m_Rho_air_recyclage = 351.6 / (273 + m_T_air_recyclage);

        m_T_souf_melange = (rho_j_souf_cond * m_T_souf1 + m_Rho_air_recyclage * m_Qv_recycle_ECS_cond * m_T_air_recyclage / 3600) / m_Qm_sou_cond;
        m_T_souf2 = m_T_souf_melange + (m_Pel * m_Pvent_souf / (m_Ca * m_Qm_sou_cond));
        m_T_air_souffle = m_T_souf2;
        m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
        m_W_air_souffle = (rho_j_souf_cond * W_ext.Valeur + m_Rho_air_souffle * m_Qv_recycle_ECS * m_W_i_moy_recyclage / 3600) / m_Qm_sou_cond;

        // Outdoor air recycled directly in ECS mode is removed from the extracted mass flow, as in
        // heating.
        m_Qm_air_extrait = m_Qm_rep_cond - (Rho_ext.Valeur * pData.Qrecycle_ECS_ext / 3600);

        m_T_air_extrait = (m_Qm_rep_cond * m_T_extr3 - Rho_ext.Valeur * pData.Qrecycle_ECS_ext * m_T_AN / 3600) / m_Qm_air_extrait;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;

            K_souf = (1 - sous.Ratfuitevc) * sous.A_cond_souf / (sous.R_souf + m_h_conv);

            double Qv_souf_entree = sous.Qv_modeECS_souf;

            sous.Rho_Souff = m_Rho_air_souffle;
            sous.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_int) * (1 - Math.Exp(-K_souf / (m_Ca * sous.Qv_souf_cond * sous.Rho_Souff)));

            sous.Qv_souf = Qv_souf_entree / 3600;

            sous.Calcul_Massique_Specifique();
        }
    }

    private void Calcul_Conso_vent_ECS()
    {
        m_Pvent_rep = pData.Pvent_modeECS_rep;
        m_Pvent_souf = pData.Pvent_modeECS_souf;
        m_C_vent = m_Pvent_rep + m_Pvent_souf;
    }
    #endregion

    #region Mode_Refroidissement
    /// <summary>
    /// Loads the cooling-mode fan powers and their total.
    /// </summary>
    private void Calcul_Conso_vent_FR()
    {
        m_Pvent_rep = pData.Pvent_modeFR_rep;
        m_Pvent_souf = pData.Pvent_modeFR_souf;
        m_C_vent = m_Pvent_rep + m_Pvent_souf;
    }
    /// <summary>
    /// Calcul des débits dans le cas du mode sans recyclage d'air
    /// </summary>
    private void Calcul_Refroidissement_Sans_recyclage_air()
    {
        Calcul_Conso_vent_FR();
        Calcul_T_AN();
        Calcul_T_extraction_FR_surdebit();
        Calcul_T_air_souffle_FR_surdebit();
        Calcul_Conso_Bouches();
    }

    private void Calcul_T_extraction_FR_surdebit()
    {
        double m_h_conv = 0.02;

        double Num = 0;
        double Den = 0;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            Den += rep.Rho_Int * rep.Qv_modeFR_rep_cond;
        }

        m_Qm_rep_cond = Den / 3600;
        m_Qm_air_extrait = m_Qm_rep_cond;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            double K_rep = (1 - rep.Ratfuitevc) * rep.A_cond_rep / (rep.R_rep + m_h_conv);

            double Theta_int = (1 - m_b) * rep.Temp_Int + m_b * Theta_ext.Valeur;
            double Qv_fuit = rep.Qv_modeFR_rep_cond - rep.Qv_modeFR_rep;

            double W_int = (rep.Qv_modeFR_rep * T_air_int_moy + Qv_fuit * Theta_int) / (rep.Qv_modeFR_rep_cond);

            double T_rep_cond = W_int - (W_int - Theta_int) * (1 - Math.Exp(-K_rep / (m_Ca * m_Qm_rep_cond)));

            Num += T_rep_cond * rep.Rho_Int * rep.Qv_modeFR_rep_cond;
        }

        m_T_extr1 = Num / Den;

        m_T_extr2 = m_T_extr1 + (m_Pel * m_Pvent_rep / (m_Ca * m_Qm_rep_cond));
        m_T_extr3 = m_T_extr2 - (m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));

        m_T_air_extrait = m_T_extr3;
    }

    /// <summary>
    /// Same supply temperature chain as heating. Each terminal's accumulated Qsys_fr is then capped
    /// at zero, and a negative total triggers the dehumidification term.
    /// </summary>
    private void Calcul_T_air_souffle_FR_surdebit()
    {
        m_T_souf1 = m_T_AN + (m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));
        m_T_souf2 = m_T_souf1 + (3600 * m_Pel * m_Pvent_souf / (m_Ca * m_Rho_air_souffle_h_1 * m_Qv_modeFR_souf_cond));

        m_T_air_souffle = m_T_souf2;
        m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);
        m_W_air_souffle = W_ext.Valeur;

        m_Qm_sou_cond = m_Rho_air_souffle * m_Qv_modeFR_souf_cond / 3600;

        double m_h_conv = 0.02;
        double K_souf;
        double Theta_int;
        double Qv_souf_entree;
        double Temp_souf;
        double m_Qm_spe;
        double m_Qm_spe_rec;

        double Qsys_fr;
        double m_Qsys_fr = 0;
        double m_Qm_spec_tot = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            K_souf = (1 - sous.Ratfuitevc) * sous.A_cond_souf / (sous.R_souf + m_h_conv);

            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;

            Qv_souf_entree = 3600 * sous.Qv_souf;
            Temp_souf = sous.Temp_Souff;
            m_Qm_spe = sous.Rho_Souff * Qv_souf_entree / 3600;

            Qv_souf_entree = sous.Qv_modeFR_souf;
            m_Qm_spe_rec = m_Rho_air_souffle * Qv_souf_entree / 3600;

            sous.Rho_Souff = m_Rho_air_souffle;
            sous.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_int) * (1 - Math.Exp(-K_souf / (m_Ca * sous.Rho_Souff * sous.Qv_souf_cond)));
            sous.Qv_souf = Qv_souf_entree / 3600;

            sous.Calcul_Massique_Specifique();
            // Sums Qmaj after Calcul_Massique_Specifique has run for the terminal; the total is
            // passed as the mass flow to Calcul_Deshumidification_FR.
            m_Qm_spec_tot += sous.Echange_Air.Qmaj;

            // Raw difference with no clamp; the clamp is applied after accumulation.
            Qsys_fr = m_Ca * (m_Qm_spe_rec * (T_air_int_moy - sous.Temp_Souff) - m_Qm_spe * (T_air_int_moy - Temp_souf));

            sous.Qsys_fr += Qsys_fr;

            // Keeps only cooling: a positive accumulated value becomes 0.
            sous.Qsys_fr = Math.Min(0, sous.Qsys_fr);

            m_Qsys_fr += sous.Qsys_fr;
        }

        // Only a net cooling demand produces a latent term.
        if (m_Qsys_fr < 0)
        {
            Calcul_Deshumidification_FR(m_Qsys_fr, m_Qm_spec_tot);
        }
    }

    /// <summary>
    /// Estimates an equivalent evaporator temperature from the supply temperature and the total
    /// cooling, then adds a latent load for each terminal.
    /// </summary>
    private void Calcul_Deshumidification_FR(double aQsys_fr_tot, double aQm_spec_tot)
    {
        // Example: supply 20, total -4000 W, Qm 0.5 gives 20 - 4000 / 402.4, about 10.06. A zero
        // Qm gives minus infinity, so the floor of 9 applies.
        m_T_evap_eq = Math.Max(9.0, m_T_air_souffle + (aQsys_fr_tot / (aQm_spec_tot * 0.8 * m_Ca)));

        m_W_sat = 0.001 * Math.Exp(18.8161 - 4110.34 / (m_T_evap_eq + 235));

        // Only drying counts: if the supply air is already at or below saturation the term is 0.
        // Otherwise 0.8 of the gap is kept.
        m_Delta_W = Math.Min(0, m_W_sat - m_W_air_souffle) * 0.8;

        foreach (IMoteur_Ventil_Specifique_Souffle s in m_Ventil_Specifique_Soufflage_Collection)
        {

            // Negative latent load added to each terminal. Example: Qmaj 0.2 and ΔW -0.002 gives
            // about -1000 W with m_L 2501000.
            s.Qsys_fr += s.Echange_Air.Qmaj * m_Delta_W * m_L;
        }
    }

    /// <summary>
    /// Calcul des débits dans le cas du mode recyclage
    /// </summary>
    private void Calcul_Refroidissement_Avec_recyclage_air()
    {
        Calcul_Conso_vent_FR();
        Calcul_T_AN();
        Calcul_T_extraction_FR_recyclage();
        Calcul_T_air_souffle_FR_recyclage();
        Calcul_Conso_Bouches();
    }

    /// <summary>
    /// Same as the heating recycling extraction, with m_Epsilon_FR.
    /// </summary>
    private void Calcul_T_extraction_FR_recyclage()
    {
        double m_h_conv = 0.02;

        double Num = 0;
        double Den = 0;

        double W_rep = 0;
        double Num2 = 0;
        double Den2 = 0;

        double Qv_rep_cond = 0;

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            W_rep += 3600 * rep.Qv_rep * rep.Temp_Int;
            Num2 += 3600 * rep.Qv_rep;
            Den2 += 3600 * (rep.Qv_rep_cond - rep.Qv_rep);

            Qv_rep_cond = 3600 * rep.Qv_rep_cond;
        }

        foreach (IMoteur_Ventil_Specifique_Repris rep in m_Ventil_Specifique_Repris_Collection)
        {
            double K_rep = (1 - rep.Ratfuitevc) * rep.A_cond_rep / (rep.R_rep + m_h_conv);

            double Theta_int = (1 - m_b) * rep.Temp_Int + m_b * Theta_ext.Valeur;

            double W_int = (W_rep + (1 - rep.Ratfuitevc) * Den2 * Theta_int) / (Num2 + (1 - rep.Ratfuitevc) * Den2);

            double T_rep_cond = W_int - (W_int - Theta_int) * (1 - Math.Exp(-3600 * K_rep / (m_Ca * Math.Abs(rep.Rho_Int * Qv_rep_cond))));

            Num += T_rep_cond * rep.Rho_Int * Qv_rep_cond;
            Den += rep.Rho_Int * Qv_rep_cond;
        }

        m_Qm_rep_cond = Den / 3600;

        m_T_extr1 = Num / Den;
        m_T_extr2 = m_T_extr1 + (m_Pel * m_Pvent_rep / (m_Ca * Math.Abs(m_Qm_rep_cond)));
        m_T_extr3 = m_T_extr2 - (m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));
    }

    /// <summary>
    /// Same mixing as the heating recycling supply, followed by the cooling clamp and
    /// dehumidification logic of the extra-airflow cooling variant.
    /// </summary>
    private void Calcul_T_air_souffle_FR_recyclage()
    {
        m_T_souf1 = m_T_AN + (m_Epsilon_FR * (1 - Ind_ByPass) * (m_T_extr2 - m_T_AN));

        double m_h_conv = 0.02;

        double rho_j_souf_cond = 0;

        double Qv_tot_modeFR_souf = 0;
        double W_int_tot = 0;

        double m_W_i_moy = 0;
        double Theta_int_moy = 0;
        double Temp_int_moy = 0;

        double Theta_int = 0;
        double K_souf;
        double m_Qm_spe_souf;
        double m_Qm_spe_rec_cond;
        double Temp_souf_init;
        double Qsys_fr;
        double Qsys_fr_tot = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            rho_j_souf_cond += sous.Qv_souf_cond * sous.Rho_Souff;
            Qv_tot_modeFR_souf += sous.Qv_modeFR_souf;
            W_int_tot += (sous.Qv_modeFR_souf * sous.W_Int);
        }

        m_W_i_moy_recyclage = W_int_tot / m_Qv_modeFR_souf;

        Temp_int_moy = 0;
        Theta_int_moy = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;
            Theta_int_moy += Theta_int * sous.Qv_modeFR_souf;
            Temp_int_moy += sous.Temp_Int * sous.Qv_modeFR_souf;
        }

        Theta_int_moy /= Qv_tot_modeFR_souf;
        Temp_int_moy /= Qv_tot_modeFR_souf;

        m_W_i_moy = (m_Qv_recycle_FR * Temp_int_moy + (1 - pData.Rat_vc_recyclage) * m_Qv_recycle_FR_fuites * Theta_int_moy) / m_Qv_recycle_FR_cond;

        m_Qm_sou_cond = rho_j_souf_cond + m_Rho_air_recyclage * m_Qv_recycle_FR_cond / 3600;

        m_T_air_recyclage = m_W_i_moy - (m_W_i_moy - Theta_int_moy) * (1 - Math.Exp(-3600 * m_H_cond_recyclage / (m_Ca * m_Rho_air_recyclage_h_1 * m_Qv_recycle_FR_cond)));
        m_Rho_air_recyclage = 351.6 / (273 + m_T_air_recyclage);

        // Computed before this call's supply temperature and density, so it uses the
        // m_Rho_air_souffle left by the previous call.
        m_W_air_souffle = (rho_j_souf_cond * W_ext.Valeur + m_Rho_air_souffle * m_Qv_recycle_FR * m_W_i_moy_recyclage / 3600) / m_Qm_sou_cond;

        m_T_souf_melange = (rho_j_souf_cond * m_T_souf1 + m_Rho_air_recyclage * m_Qv_recycle_FR_cond * m_T_air_recyclage / 3600) / m_Qm_sou_cond;
        m_T_souf2 = m_T_souf_melange + (m_Pel * m_Pvent_souf / (m_Ca * m_Qm_sou_cond));
        m_T_air_souffle = m_T_souf2;
        m_Rho_air_souffle = 351.6 / (273 + m_T_air_souffle);

        m_Qm_air_extrait = m_Qm_rep_cond - (Rho_ext.Valeur * pData.Qrecycle_FR_ext / 3600);

        m_T_air_extrait = (m_Qm_rep_cond * m_T_extr3 - Rho_ext.Valeur * pData.Qrecycle_FR_ext * m_T_AN / 3600) / m_Qm_air_extrait;

        Qsys_fr = 0;
        double m_Qm_spec_tot = 0;

        foreach (IMoteur_Ventil_Specifique_Souffle sous in m_Ventil_Specifique_Soufflage_Collection)
        {
            Theta_int = (1 - m_b) * sous.Temp_Int + (m_b) * Theta_ext.Valeur;

            K_souf = (1 - sous.Ratfuitevc) * sous.A_cond_souf / (sous.R_souf + m_h_conv);

            double Qv_souf_entree = 3600 * sous.Qv_souf;
            Temp_souf_init = sous.Temp_Souff;
            m_Qm_spe_souf = sous.Rho_Souff * Qv_souf_entree / 3600;

            Qv_souf_entree = sous.Qv_modeFR_souf;
            m_Qm_spe_rec_cond = sous.Rho_Souff * Qv_souf_entree / 3600;

            sous.Rho_Souff = m_Rho_air_souffle;
            sous.Temp_Souff = m_T_air_souffle - (m_T_air_souffle - Theta_int) * (1 - Math.Exp(-K_souf / (m_Ca * sous.Qv_souf_cond * sous.Rho_Souff)));
            sous.Qv_souf = Qv_souf_entree / 3600;

            sous.Calcul_Massique_Specifique();
            m_Qm_spec_tot += sous.Echange_Air.Qmaj;

            Qsys_fr = m_Ca * (m_Qm_spe_rec_cond * (T_air_int_moy - sous.Temp_Souff) - m_Qm_spe_souf * (T_air_int_moy - Temp_souf_init));

            sous.Qsys_fr += Qsys_fr;
            sous.Qsys_fr = Math.Min(0, sous.Qsys_fr);
            Qsys_fr_tot += sous.Qsys_fr;
        }

        if (Qsys_fr_tot < 0)
        {
            Calcul_Deshumidification_FR(Qsys_fr_tot, m_Qm_spec_tot);
        }
    }
    #endregion
    #endregion

}
