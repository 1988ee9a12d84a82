/*
 * Implements the hourly night-cooling logic and the end-of-hour output recording shared by
 * mechanical ventilation systems, and leaves system-specific behaviour to subclasses. Copy reads
 * the night-cooling mode once and sets two delegates. In mode 1 only summer parameters are used
 * and season permission follows Aut_Fr_pro each hour. In any other non-zero mode season permission
 * is fixed at 1 and the parameter set is chosen each hour. Calcul_Rafnoc combines four 0/1
 * permissions into i_rafnoc_active, and the end-of-hour handler shifts the hysteresis state and
 * writes outputs.
 */
using System;
using System.Collections.Generic;
using EC=COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using RT2012.Extensions;


namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    public abstract class COMETH_Base_Ventilation_Mecanique : COMETH_Objet
    {
        /// <summary>
        /// Set once in Copy so that the hourly path in Calcul_Rafnoc never branches on the
        /// night-cooling mode.
        /// </summary>
        protected delegate void D_Calcul_Params_Rafnoc();
        protected delegate void D_Calcul_Aut_saison();

        /// <summary>
        /// Each permission flag below is only ever set to 0 or 1, so their product at the
        /// activation step is 1 only when all four are 1.
        /// </summary>
        protected int m_Aut_Saison = 0;
        protected int m_Aut_tempo = 0;
        protected int m_Aut_rafnoc = 0;
        protected int m_i_rafnoc_commun_h = 0;
        /// <summary>
        /// Previous-hour copy of m_i_rafnoc_commun_h, updated only by Set_Data_OnEndHour; it keeps
        /// night cooling on once started.
        /// </summary>
        protected int m_i_rafnoc_commun_h_1 = 0;
        protected int m_i_rafnoc_active = 0;
        /// <summary>
        /// 0 disables night cooling, 1 uses summer parameters only, any other value uses both
        /// summer and mid-season sets.
        /// </summary>
        protected int m_Is_Rafnoc;
        /// <summary>
        /// Six entries per season, read by index: 0 start hour, 1 end hour, 2 start threshold, 3
        /// stop threshold, 4 margin below Theta_op_act, 5 minimum outdoor temperature.
        /// </summary>
        protected double[] m_Param_Rafnoc_MiSaison;
        protected double[] m_Param_Rafnoc_Ete;
        protected double m_Hleg_deb_rafnoc;
        protected double m_Hleg_fin_rafnoc;
        protected double m_Theta_sd_dec_rafnoc;
        protected double m_Theta_sd_arr_rafnoc;
        protected double m_Delta_Theta_lim_rafnoc;
        protected double m_Theta_ext_rafnoc;
        protected double m_Pvent_rafnoc_rep;
        protected double m_Pvent_rafnoc_souf;
        /// <summary>
        /// Both default to the no-op. In mode 1 parameters are loaded once, so Calcul_Params_Rafnoc
        /// stays empty. In other modes m_Aut_Saison is fixed at 1, so Calcul_Aut_saison stays
        /// empty.
        /// </summary>
        protected D_Calcul_Params_Rafnoc Calcul_Params_Rafnoc = Methode_Vide;
        protected D_Calcul_Aut_saison Calcul_Aut_saison = Methode_Vide;
        protected EC.COMETH_Data_Sortie_Ventilation_Mecanique m_Data_Ventilation_Mecanique_sortie;

        /// <summary>
        /// When the output object is null, the end-of-hour handler still shifts the hysteresis
        /// state but records nothing.
        /// </summary>
        protected COMETH_Base_Ventilation_Mecanique(EC.COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
        {
            m_Data_Ventilation_Mecanique_sortie = aData_Sortie_Ventilation_Mecanique;
            m_Param_Rafnoc_Ete = new double[6];
            m_Param_Rafnoc_MiSaison = new double[6];
            Cadenceur.OnEndHour += Set_Data_OnEndHour;
        }

        /// <summary>
        /// Must run before Calcul_Rafnoc. With Is_Rafnoc 0, the delegates and parameters are left
        /// untouched and Calcul_Rafnoc does nothing.
        /// </summary>
        protected void Copy(NORBEMEX_Data_Ventilation_Mecanique aVentil_Meca_Data)
        {
            m_Is_Rafnoc = aVentil_Meca_Data.Is_Rafnoc;
            if (m_Is_Rafnoc != 0)
            {
                Copy_Param_Saisonniers_Rafnoc(aVentil_Meca_Data, m_Is_Rafnoc);
                if (m_Is_Rafnoc == 1)
                {
                    Test_Coherence_Param_Saisonniers_Rafnoc(m_Param_Rafnoc_Ete[0], m_Param_Rafnoc_Ete[1]);
                    // Season permission then follows Aut_Fr_pro hour by hour.
                    Calcul_Aut_saison = Calcul_Aut_saison_Ete;
                    Calcul_Params_Rafnoc_Ete();
                }
                else
                {
                    Test_Coherence_Param_Saisonniers_Rafnoc(m_Param_Rafnoc_Ete[0], m_Param_Rafnoc_Ete[1]);
                    Test_Coherence_Param_Saisonniers_Rafnoc(m_Param_Rafnoc_MiSaison[0], m_Param_Rafnoc_MiSaison[1]);
                    // Permission is granted once for the whole year; the hourly choice is between
                    // the two parameter sets instead.
                    Calcul_Aut_saison_toute_Lannee();
                    Calcul_Params_Rafnoc = Calcul_Params_Rafnoc_toute_Lannee;
                }
                m_Pvent_rafnoc_rep = aVentil_Meca_Data.Pvent_rafnoc_rep;
                m_Pvent_rafnoc_souf = aVentil_Meca_Data.Pvent_rafnoc_souf;
            }
        }

        /// <summary>
        /// CopyTo writes from index 0 into the six-entry arrays, so a longer source array throws.
        /// </summary>
        private void Copy_Param_Saisonniers_Rafnoc(NORBEMEX_Data_Ventilation_Mecanique aVentil_Meca_Data, int is_rafnoc)
        {
            if (is_rafnoc == 1)
            {
                aVentil_Meca_Data.Param_Rafnoc_Ete.CopyTo(m_Param_Rafnoc_Ete, 0);
            }
            else
            {
                aVentil_Meca_Data.Param_Rafnoc_Ete.CopyTo(m_Param_Rafnoc_Ete, 0);
                aVentil_Meca_Data.Param_Rafnoc_MiSaison.CopyTo(m_Param_Rafnoc_MiSaison, 0);
            }
        }

        /// <summary>
        /// Each hour must be at most 8 or at least 21, and the end must not precede the start
        /// within the night. For example 22 to 6 passes, 23 to 22 throws, and 6 to 22 throws
        /// because a start in the morning cannot end the same evening.
        /// </summary>
        private void Test_Coherence_Param_Saisonniers_Rafnoc(double Hleg_deb_rafnoc, double Hleg_fin_rafnoc)
        {
            if ((Hleg_deb_rafnoc > 8) && (Hleg_deb_rafnoc < 21))
                throw new SimulationException("L'heure légale de début de période de rafraichissement nocturne doit être comprise entre 21h et 8h");
            if ((Hleg_fin_rafnoc > 8) && (Hleg_fin_rafnoc < 21))
                throw new SimulationException("L'heure légale de fin de période de rafraichissement nocturne doit être comprise entre 21h et 8h");
            if (((Hleg_fin_rafnoc >= 21) && (Hleg_deb_rafnoc >= 21) && (Hleg_fin_rafnoc < Hleg_deb_rafnoc))
                || ((Hleg_fin_rafnoc <= 8) && (Hleg_deb_rafnoc <= 8) && (Hleg_fin_rafnoc < Hleg_deb_rafnoc))
                || ((Hleg_fin_rafnoc >= 21) && (Hleg_deb_rafnoc <= 8)))
                throw new SimulationException("Sur la période nuit (21h à 8h), l'heure légale de fin de période de rafraichissement nocturne doit être ultérieure à l'heure légale de début");
        }

        /// <summary>
        /// Default for systems without auxiliary consumption: all four posts present at zero, so
        /// callers can index them safely.
        /// </summary>
        public virtual Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            var result = new Dictionary<RT_Poste_Conso_Ventil, double> { };
            result = new Dictionary<RT_Poste_Conso_Ventil, double>();
            result[RT_Poste_Conso_Ventil.Aux_Ven_Repris] = 0;
            result[RT_Poste_Conso_Ventil.Aux_Dist_Repris] = 0;
            result[RT_Poste_Conso_Ventil.Aux_Ven_Souffle] = 0;
            result[RT_Poste_Conso_Ventil.Aux_Dist_Souffle] = 0;
            return result;
        }

        /// <summary>
        /// Allowed only when Aut_Fr_pro is 1.
        /// </summary>
        private void Calcul_Aut_saison_Ete()
        {
            if (Aut_Fr_pro == 1) m_Aut_Saison = 1;
            else m_Aut_Saison = 0;
        }
        private void Calcul_Aut_saison_toute_Lannee()
        {
            m_Aut_Saison = 1;
        }

        private void Calcul_Params_Rafnoc_Ete()
        {
            m_Hleg_deb_rafnoc = m_Param_Rafnoc_Ete[0];
            m_Hleg_fin_rafnoc = m_Param_Rafnoc_Ete[1];
            m_Theta_sd_dec_rafnoc = m_Param_Rafnoc_Ete[2];
            m_Theta_sd_arr_rafnoc = m_Param_Rafnoc_Ete[3];
            m_Delta_Theta_lim_rafnoc = m_Param_Rafnoc_Ete[4];
            m_Theta_ext_rafnoc = m_Param_Rafnoc_Ete[5];
        }

        /// <summary>
        /// Aut_Fr_pro equal to 1 selects the summer set; any other value selects the mid-season
        /// set.
        /// </summary>
        private void Calcul_Params_Rafnoc_toute_Lannee()
        {
            if (Aut_Fr_pro == 1)
            {
                m_Hleg_deb_rafnoc = m_Param_Rafnoc_Ete[0];
                m_Hleg_fin_rafnoc = m_Param_Rafnoc_Ete[1];
                m_Theta_sd_dec_rafnoc = m_Param_Rafnoc_Ete[2];
                m_Theta_sd_arr_rafnoc = m_Param_Rafnoc_Ete[3];
                m_Delta_Theta_lim_rafnoc = m_Param_Rafnoc_Ete[4];
                m_Theta_ext_rafnoc = m_Param_Rafnoc_Ete[5];
            }
            else
            {
                m_Hleg_deb_rafnoc = m_Param_Rafnoc_MiSaison[0];
                m_Hleg_fin_rafnoc = m_Param_Rafnoc_MiSaison[1];
                m_Theta_sd_dec_rafnoc = m_Param_Rafnoc_MiSaison[2];
                m_Theta_sd_arr_rafnoc = m_Param_Rafnoc_MiSaison[3];
                m_Delta_Theta_lim_rafnoc = m_Param_Rafnoc_MiSaison[4];
                m_Theta_ext_rafnoc = m_Param_Rafnoc_MiSaison[5];
            }
        }

        /// <summary>
        /// Both ends are inclusive. When the end is earlier than the start, the window wraps past
        /// midnight: with start 22 and end 6, hours 23 and 3 are allowed and hour 12 is not.
        /// </summary>
        private void Calcul_Aut_tempo()
        {
            int Heure_Legal = Cadenceur.Heure_Legal.Valeur;
            if (m_Hleg_fin_rafnoc >= m_Hleg_deb_rafnoc)
            {
                if ((Heure_Legal >= m_Hleg_deb_rafnoc) && (Heure_Legal <= m_Hleg_fin_rafnoc)) m_Aut_tempo = 1;
                else m_Aut_tempo = 0;
            }
            else
            {
                if ((Heure_Legal >= m_Hleg_deb_rafnoc) || (Heure_Legal <= m_Hleg_fin_rafnoc)) m_Aut_tempo = 1;
                else m_Aut_tempo = 0;
            }
        }

        /// <summary>
        /// Outdoor air must be neither too cold nor too close to the indoor activation temperature.
        /// With a minimum of 12, Theta_op_act 26 and a margin of 2, the allowed outdoor range is 12
        /// to 24 inclusive.
        /// </summary>
        private void Calcul_Aut_rafnoc_Text()
        {
            double Theta_ext = Climat.Theta_ext.Valeur;
            if ((Theta_ext >= m_Theta_ext_rafnoc)
                && (Theta_ext <= (Theta_op_act - m_Delta_Theta_lim_rafnoc)))
                m_Aut_rafnoc = 1;
            else m_Aut_rafnoc = 0;
        }

        /// <summary>
        /// Hysteresis: stopping depends only on Theta_op_desact falling below the stop threshold.
        /// Starting needs Theta_op_act at the start threshold, unless cooling was already on the
        /// previous hour.
        /// </summary>
        private void Calcul_i_rafnoc_commun()
        {
            if ((Theta_op_desact >= m_Theta_sd_arr_rafnoc)
              && ((Theta_op_act >= m_Theta_sd_dec_rafnoc) || (m_i_rafnoc_commun_h_1 == 1)))
                m_i_rafnoc_commun_h = 1;
            else m_i_rafnoc_commun_h = 0;
        }

        private void Calcul_i_rafnoc_active()
        {
            // Checked multiplication of four 0/1 flags yields 1 only if every condition holds.
            m_i_rafnoc_active = checked(m_Aut_Saison * m_Aut_tempo * m_Aut_rafnoc * m_i_rafnoc_commun_h);
        }

        /// <summary>
        /// Order matters: parameters must be loaded before the time window and temperature tests
        /// read them, and the result is computed before it is passed to the subclass.
        /// </summary>
        public void Calcul_Rafnoc()
        {
            if (m_Is_Rafnoc != 0)
            {
                Calcul_Params_Rafnoc();
                Calcul_Aut_tempo();
                Calcul_Aut_saison();
                Calcul_Aut_rafnoc_Text();
                Calcul_i_rafnoc_commun();
                Calcul_i_rafnoc_active();
                Transmet_I_rafnoc_Aux_Ventil_Spec();
            }
        }
        /// <summary>
        /// Runs on each end-of-hour event through the subscription made in the constructor.
        /// </summary>
        public void Set_Data_OnEndHour(object sender, EventArgs e)
        {
            int T_Simul = Cadenceur.T_Simul.Valeur;
            // Done before the null check so the hysteresis state advances even when no output is
            // recorded.
            m_i_rafnoc_commun_h_1 = m_i_rafnoc_commun_h;
            if (m_Data_Ventilation_Mecanique_sortie != null)
            {
                // Each series is indexed by the current simulation step and filled from the
                // virtual properties, which subclasses may override.
                m_Data_Ventilation_Mecanique_sortie.Taux_AN[T_Simul] = Taux_AN;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Utilisation_h[T_Simul] = Humidificateur_Ete_Utilisation_h;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_w_Out[T_Simul] = Humidificateur_Ete_w_Out;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_w_In[T_Simul] = Humidificateur_Ete_w_In;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Temperature_Out[T_Simul] = Humidificateur_Ete_Temperature_Out;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Temperature_In[T_Simul] = Humidificateur_Ete_Temperature_In;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Temperature_h_1[T_Simul] = Humidificateur_Ete_Temperature_h_1;
            }
        }

        /// <summary>
        /// Supplied by subclasses; Aut_Fr_pro equal to 1 selects summer behaviour in the season and
        /// parameter choices.
        /// </summary>
        abstract public int Aut_Fr_pro { get; }
        abstract public double Theta_op_act { get; }
        abstract public double Theta_op_desact { get; }
        abstract public double T_air_in_Prev_Comp();
        abstract public double T_air_out();
        abstract public double W_air_out();
        public int i_rafnoc_active { get { return m_i_rafnoc_active; } }
        abstract public void Run_System();
        abstract protected void Transmet_I_rafnoc_Aux_Ventil_Spec();
        private static void Methode_Vide() { }
        /// <summary>
        /// Defaults recorded for systems without these features: a rate of 1 and zero humidifier
        /// values.
        /// </summary>
        public virtual Double Taux_AN { get { return 1; } }
        public virtual Double Humidificateur_Ete_Utilisation_h { get { return 0; } }
        public virtual Double Humidificateur_Ete_w_Out { get { return 0; } }
        public virtual Double Humidificateur_Ete_w_In { get { return 0; } }
        public virtual Double Humidificateur_Ete_Temperature_Out { get { return 0; } }
        public virtual Double Humidificateur_Ete_Temperature_In { get { return 0; } }
        public virtual Double Humidificateur_Ete_Temperature_h_1 { get { return 0; } }
    }
}
