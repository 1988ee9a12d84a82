/*
 * Models a mechanical ventilation unit that can run night-time cooling by over-ventilation, and
 * records its hourly outputs. Copy reads the configuration and picks the seasonal and parameter
 * delegates according to the mode in m_Is_Rafnoc. Calcul_Rafnoc runs every hour. It refreshes the
 * thresholds and works out four 0/1 permissions: season, time window, outdoor temperature, and an
 * indoor hysteresis. Their product becomes i_rafnoc_active, which is always passed on through
 * Transmet_I_rafnoc_Aux_Ventil_Spec. At each end of hour, Set_Data_OnEndHour shifts the hysteresis
 * state to the previous hour and writes the outputs at index T_Simul.
 */
using System;
using System.Collections.Generic;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    internal abstract class COMETH_Base_Ventilation_Mecanique : COMETH_Objet
    {
        //PROTECTED Attributs
        protected int m_Is_Rafnoc;
        /// <summary>
        /// Six values per season, read by index: 0 start hour, 1 end hour, 2 start threshold, 3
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
        /// <summary>
        /// Extract and supply fan powers for over-ventilation. Copy sets them when night cooling is
        /// on or when a ground loop is present.
        /// </summary>
        protected double m_Pvent_rafnoc_rep;
        protected double m_Pvent_rafnoc_souf;


        protected COMETH_Data_Sortie_Ventilation_Mecanique m_Data_Ventilation_Mecanique_sortie;

        /// <summary>
        /// 0/1 permissions that Calcul_i_rafnoc_active multiplies together.
        /// </summary>
        protected int m_Aut_Saison;
        protected int m_Aut_tempo;
        protected int m_Aut_rafnoc;

        /// <summary>
        /// Hysteresis state for the current hour (_h) and the previous hour (_h_1).
        /// Set_Data_OnEndHour copies _h into _h_1.
        /// </summary>
        protected int m_i_rafnoc_commun_h;
        protected int m_i_rafnoc_commun_h_1;
        protected int m_i_rafnoc_active;

        public int i_rafnoc_active 
        { 
            get
            {
                return m_i_rafnoc_active;
            }
        }

        /// <summary>
        /// Value 1 selects the summer behaviour in the seasonal permission and in the all-year
        /// parameter choice.
        /// </summary>
        public abstract int Aut_Fr_pro { get; }
        public abstract double Theta_op_act { get; }
        public abstract double Theta_op_desact { get; }

        public virtual double Taux_AN { get { return 1; } }

        public virtual bool Has_Humidificateur_Ete { get { return false; } }
        public virtual double Humidificateur_Ete_Utilisation_h { get { return 0; } }
        public virtual double Humidificateur_Ete_w_Out { get { return 0; } }
        public virtual double Humidificateur_Ete_w_In { get { return 0; } }
        public virtual double Humidificateur_Ete_Temperature_Out { get { return 0; } }
        public virtual double Humidificateur_Ete_Temperature_In { get { return 0; } }
        public virtual double Humidificateur_Ete_Temperature_h_1 { get { return 0; } }

        protected delegate void D_Calcul_Aut_saison();
        static void Methode_Vide() { }

        protected delegate void D_Calcul_Params_Rafnoc();
        /// <summary>
        /// Both delegates default to an empty method, so calling them is harmless until Copy
        /// assigns real ones.
        /// </summary>
        protected D_Calcul_Params_Rafnoc Calcul_Params_Rafnoc = Methode_Vide;
        protected D_Calcul_Aut_saison Calcul_Aut_saison = Methode_Vide;

        //Public et abstract
        public abstract double T_air_in_Prev_Comp();
        public abstract double T_air_out();
        public abstract double W_air_out();


        public abstract void Run_System();

        public abstract void Transmet_I_rafnoc_Aux_Ventil_Spec();

        //PROTECTED Methods

        protected COMETH_Base_Ventilation_Mecanique( COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique ) 
        {
            // OnEndHour subscription happens here, so every instance records outputs and shifts
            // its hysteresis state once per hour.
            m_Data_Ventilation_Mecanique_sortie = aData_Sortie_Ventilation_Mecanique;
            m_Param_Rafnoc_Ete = new double[6];
            m_Param_Rafnoc_MiSaison = new double[6];
            this.Cadenceur.OnEndHour += Set_Data_OnEndHour;
        }

        /// <summary>
        /// Must run before Calcul_Rafnoc; it fixes the mode, loads and checks the parameters, and
        /// binds the delegates.
        /// </summary>
        protected void Copy(NORBEMEX_Data_Ventilation_Mecanique aVentil_Meca_Data, bool Has_Puits)
        {

            m_Is_Rafnoc = aVentil_Meca_Data.Is_Rafnoc;

            if (this.m_Is_Rafnoc != 0)
            {
                this.Copy_Param_Saisonniers_Rafnoc(aVentil_Meca_Data, this.m_Is_Rafnoc);

                if (this.m_Is_Rafnoc == 1 || this.m_Is_Rafnoc == 3)
                {
                    if (this.m_Is_Rafnoc != 3)
                    {
                        this.Test_Coherence_Param_Saisonniers_Rafnoc(this.m_Param_Rafnoc_Ete[0], this.m_Param_Rafnoc_Ete[1]);
                    }

                    // For summer-only modes the parameters are loaded once, right here.
                    // Calcul_Params_Rafnoc stays empty, so the hourly call does not reload them.
                    this.Calcul_Aut_saison = this.Calcul_Aut_saison_Ete;
                    this.Calcul_Params_Rafnoc_Ete();
                }
                else
                {
                    // Any other non-zero mode uses both seasons and refreshes parameters every
                    // hour. Mode 4 skips the hour checks because it never applies a time window.
                    if (this.m_Is_Rafnoc != 4)
                    {
                        this.Test_Coherence_Param_Saisonniers_Rafnoc(this.m_Param_Rafnoc_Ete[0], this.m_Param_Rafnoc_Ete[1]);
                        this.Test_Coherence_Param_Saisonniers_Rafnoc(this.m_Param_Rafnoc_MiSaison[0], this.m_Param_Rafnoc_MiSaison[1]);
                    }

                    this.Calcul_Aut_saison = this.Calcul_Aut_saison_toute_Lannee;
                    this.Calcul_Params_Rafnoc = this.Calcul_Params_Rafnoc_toute_Lannee;
                }

                this.m_Pvent_rafnoc_rep = aVentil_Meca_Data.Pvent_rafnoc_rep;
                this.m_Pvent_rafnoc_souf = aVentil_Meca_Data.Pvent_rafnoc_souf;
            }

            // With a ground loop the fan powers are loaded even when night cooling is off.
            if (Has_Puits)
            {
                {
                    this.m_Pvent_rafnoc_rep = aVentil_Meca_Data.Pvent_rafnoc_rep;
                    this.m_Pvent_rafnoc_souf = aVentil_Meca_Data.Pvent_rafnoc_souf;
                }
            }

        }

        private void Copy_Param_Saisonniers_Rafnoc(NORBEMEX_Data_Ventilation_Mecanique aVentil_Meca_Data, int is_rafnoc)
        {
            // Summer-only modes leave m_Param_Rafnoc_MiSaison at its initial zeros.
            if (is_rafnoc == 1 || is_rafnoc == 3)
            {
                aVentil_Meca_Data.Param_Rafnoc_Ete.CopyTo(this.m_Param_Rafnoc_Ete, 0);
                return;
            }
            aVentil_Meca_Data.Param_Rafnoc_Ete.CopyTo(this.m_Param_Rafnoc_Ete, 0);
            aVentil_Meca_Data.Param_Rafnoc_MiSaison.CopyTo(this.m_Param_Rafnoc_MiSaison, 0);
        }

        /// <summary>
        /// Both hours must be ≤ 8 or ≥ 21, and the end must not come before the start within the
        /// night. For example, 22→6 and 22→23 pass, 6→22 fails the last test, 10→6 fails the first,
        /// and equal hours pass.
        /// </summary>
        private void Test_Coherence_Param_Saisonniers_Rafnoc(double Hleg_deb_rafnoc, double Hleg_fin_rafnoc)
        {
            if (Hleg_deb_rafnoc > 8 && Hleg_deb_rafnoc < 21)
                throw new SimulationException("L'heure légale de début de période de rafraichissement par surventilation mécanique doit étre comprise entre 21h et 8h");
            if (Hleg_fin_rafnoc > 8 && Hleg_fin_rafnoc < 21)
                throw new SimulationException("L'heure légale de fin de période de rafraichissement par surventilation mécanique doit étre comprise entre 21h et 8h");
            if (((Hleg_fin_rafnoc >= 21) && (Hleg_deb_rafnoc >= 21) && Hleg_fin_rafnoc < Hleg_deb_rafnoc)//Rapport a l'heure d'été 
            || ((Hleg_fin_rafnoc <= 8) && (Hleg_deb_rafnoc <= 8) && Hleg_fin_rafnoc < Hleg_deb_rafnoc)
            || ((Hleg_fin_rafnoc >= 21) && (Hleg_deb_rafnoc <= 8)))
                throw new SimulationException("Sur la période nuit (21h é 8h), l'heure légale de fin de période de rafraichissement par surventilation mécanique doit étre ultérieure é l'heure légale de début");

        }

        /// <summary>
        /// Base result holds the four ventilation posts, all at zero.
        /// </summary>
        public virtual System.Collections.Generic.Dictionary< RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            Dictionary<RT_Poste_Conso_Ventil, double> dDic = new Dictionary<RT_Poste_Conso_Ventil, double>();
            dDic[RT_Poste_Conso_Ventil.Aux_Ven_Repris] = 0;
            dDic[RT_Poste_Conso_Ventil.Aux_Dist_Repris] = 0;
            dDic[RT_Poste_Conso_Ventil.Aux_Ven_Souffle] = 0;
            dDic[RT_Poste_Conso_Ventil.Aux_Dist_Souffle] = 0;
            return dDic;
        }


        private void Calcul_Aut_saison_Ete()
        {
            // Summer-only season permission follows Aut_Fr_pro, so night cooling is blocked when
            // that flag is not 1.
            if (Aut_Fr_pro == 1) m_Aut_Saison = 1;
            else m_Aut_Saison = 0;
        }

        private void Calcul_Aut_saison_toute_Lannee()
        {
            m_Aut_Saison = 1;
        }

        private void Calcul_Params_Rafnoc_Ete()
        {
            m_Hleg_deb_rafnoc =        this.m_Param_Rafnoc_Ete[0];
            m_Hleg_fin_rafnoc =        this.m_Param_Rafnoc_Ete[1];
            m_Theta_sd_dec_rafnoc =    this.m_Param_Rafnoc_Ete[2];
            m_Theta_sd_arr_rafnoc =    this.m_Param_Rafnoc_Ete[3];
            m_Delta_Theta_lim_rafnoc = this.m_Param_Rafnoc_Ete[4];
            m_Theta_ext_rafnoc =       this.m_Param_Rafnoc_Ete[5];
        }

        private void Calcul_Params_Rafnoc_toute_Lannee()
        {
            // All-year modes switch between the summer and mid-season parameter sets hour by hour,
            // using Aut_Fr_pro.
            if (Aut_Fr_pro == 1)
            {
                this.m_Hleg_deb_rafnoc =        this.m_Param_Rafnoc_Ete[0];
                this.m_Hleg_fin_rafnoc =        this.m_Param_Rafnoc_Ete[1];
                this.m_Theta_sd_dec_rafnoc =    this.m_Param_Rafnoc_Ete[2];
                this.m_Theta_sd_arr_rafnoc =    this.m_Param_Rafnoc_Ete[3];
                this.m_Delta_Theta_lim_rafnoc = this.m_Param_Rafnoc_Ete[4];
                this.m_Theta_ext_rafnoc =       this.m_Param_Rafnoc_Ete[5];
            }
            else
            {
                this.m_Hleg_deb_rafnoc =        m_Param_Rafnoc_MiSaison[0];
                this.m_Hleg_fin_rafnoc =        m_Param_Rafnoc_MiSaison[1];
                this.m_Theta_sd_dec_rafnoc =    m_Param_Rafnoc_MiSaison[2];
                this.m_Theta_sd_arr_rafnoc =    m_Param_Rafnoc_MiSaison[3];
                this.m_Delta_Theta_lim_rafnoc = m_Param_Rafnoc_MiSaison[4];
                this.m_Theta_ext_rafnoc =       m_Param_Rafnoc_MiSaison[5];
            }
        }

        private void Calcul_Aut_tempo()
        {
    	    // Window bounds are inclusive. When the end hour is below the start, the window wraps
    	    // past midnight: with 22→6, hour 23 and hour 3 give 1 and hour 12 gives 0. Modes other
    	    // than 1 to 4 leave m_Aut_tempo unchanged.
    	    if(this.m_Is_Rafnoc == 1 || this.m_Is_Rafnoc == 2)
            {
                int hleg = this.Cadenceur.Heure_Legal.Valeur;

                if (m_Hleg_fin_rafnoc >= m_Hleg_deb_rafnoc )
                {
                    if(hleg >= m_Hleg_deb_rafnoc && hleg <= m_Hleg_fin_rafnoc) m_Aut_tempo = 1;
                    else m_Aut_tempo = 0;
                }
                else
                {
			        if(hleg >= m_Hleg_deb_rafnoc || hleg <= m_Hleg_fin_rafnoc) m_Aut_tempo = 1;
                    else m_Aut_tempo = 0;
                }
            }
	        else if(this.m_Is_Rafnoc == 3 || this.m_Is_Rafnoc == 4)
            {
                m_Aut_tempo = 1;
            }
        }

        private void Calcul_Aut_rafnoc_Text()
        {
            // Outdoor air must lie between the minimum and Theta_op_act minus the margin. For
            // example, minimum 12, Theta_op_act 26 and margin 2 allow 12 to 24 inclusive.
            double theta = Climat.Theta_ext.Valeur;
            if(theta >= m_Theta_ext_rafnoc && theta <= Theta_op_act - m_Delta_Theta_lim_rafnoc)
            {
                m_Aut_rafnoc = 1;
            }
            else
            {
                m_Aut_rafnoc = 0;
            }
        }

        private void Calcul_i_rafnoc_commun()
        {
            // Hysteresis: cooling starts once Theta_op_act reaches the start threshold, then
            // continues from the previous hour's state until Theta_op_desact drops below the stop
            // threshold, which forces 0.
            if(Theta_op_desact >= m_Theta_sd_arr_rafnoc)
            {
                if(Theta_op_act >= m_Theta_sd_dec_rafnoc || m_i_rafnoc_commun_h_1 == 1)
                {
                    m_i_rafnoc_commun_h = 1;
                }
                else
                {
                    m_i_rafnoc_commun_h = 0;
                }
            }
            else
            {
                m_i_rafnoc_commun_h = 0;
            }
        }

        private void Calcul_i_rafnoc_active()
        {
            // Equals 1 only when all four permissions are 1.
            m_i_rafnoc_active = m_Aut_Saison * m_Aut_tempo * m_Aut_rafnoc * m_i_rafnoc_commun_h;
        }

        public void Calcul_Rafnoc()
        {
	        // Order matters: parameters first, since the window, temperature and hysteresis tests
	        // read them.
	        if( this.m_Is_Rafnoc != 0 )
            {
		        this.Calcul_Params_Rafnoc();			
		        this.Calcul_Aut_tempo();
		        this.Calcul_Aut_saison();
		        this.Calcul_Aut_rafnoc_Text();
                this.Calcul_i_rafnoc_commun();
                this.Calcul_i_rafnoc_active();
            }

            // Runs even in mode 0; there nothing here has set the flag, so it keeps its default of
            // 0.
            this.Transmet_I_rafnoc_Aux_Ventil_Spec();

        }


        public void Set_Data_OnEndHour(object sender, EventArgs e)
        {
            int t = Cadenceur.T_Simul.Valeur;

            // Shifted before the null check, so the hysteresis keeps working when no output object
            // was supplied.
            m_i_rafnoc_commun_h_1 = m_i_rafnoc_commun_h;

            if (m_Data_Ventilation_Mecanique_sortie == null)
                return;

            // Outputs are stored at the current simulation hour index. The humidifier values are
            // stored only when the subclass reports one.
            m_Data_Ventilation_Mecanique_sortie.Taux_AN[t] = Taux_AN;

            if (Has_Humidificateur_Ete)
            {
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Utilisation_h[t] = Humidificateur_Ete_Utilisation_h;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_w_Out[t] = Humidificateur_Ete_w_Out;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_w_In[t] = Humidificateur_Ete_w_In;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Temperature_Out[t] = Humidificateur_Ete_Temperature_Out;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Temperature_In[t] = Humidificateur_Ete_Temperature_In;
                m_Data_Ventilation_Mecanique_sortie.Humidificateur_Ete_Temperature_h_1[t] = Humidificateur_Ete_Temperature_h_1;
            }
        }
    }
}
