/*
 * Simulates a glycol-water ground loop shared by the ventilation units' heat-exchange coils, and
 * decides hourly whether its pump runs. Transfert_Data runs once from the constructor and turns
 * the pipe geometry and fluid constants into a fixed ground-exchange effectiveness E_soleau. Each
 * hour, Run_Puits_Hydraulique reads the ground temperature and averages the coil effectiveness of
 * the attached units, weighted by flow. It then solves the loop temperatures and switches the pump
 * on or off according to heating or cooling mode. An end-of-hour handler writes the loop's
 * temperatures, flow and power at index T_Simul.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Engine
{
    internal class COMETH_Puits_Hydraulique : COMETH_Puits
    {
        private double m_Q_PH_max;
        private double m_P_PH_max;
        private double m_L;
        private double m_d_i;
        private double m_e_p;
        private double m_Lamda_tube;
        private double m_Q_PH;

        private double m_Theta_sol_h;

        /// <summary>
        /// Fluid properties for the glycol mix; Cp_eau_gl·Mu_eau_gl/Lambda_eau_gl ≈ 11.465, the
        /// factor raised to 0.3 in Hi.
        /// </summary>
        private const double Rho_eau_gl = 1040; //kg/m3
        private const double Lambda_eau_gl = 0.496; //W/m.K
        private const double Mu_eau_gl = 0.001516; //Pa.s
        private const double Cp_eau_gl = 3751; //J/kg.K
        private const double Cp_air = 1004; //J/kg.K

        private COMETH_Data_Sortie_Puits_Hydraulique m_Data_Sortie_Puits_Hydraulique;


        public double Theta_ext { get; set; }
        public double qm_air_neuf_total { get; set; }
        public double Theta_eau_in_PH { get; set; }
        public double Theta_eau_out_PH { get; set; }
        public double W_PH_elec { get; set; }
        public RT_Type_Gestion_PH Type_gestion_PH { get; set; }
        public double Theta_ext_arret_PH_hiver { get; set; }
        public double Theta_ext_arret_PH_ete { get; set; }
        /// <summary>
        /// Flow set from outside and used as the flow of each Lorvolia unit in the loop.
        /// </summary>
        public double m_air { get; set; }

        public double Q_PH { get { return m_Q_PH; } set { m_Q_PH = value; } }

        private double Theta_G { get; set; }

        private double E_soleau { get; set; }

        public double E_batt_h { get; set; }

        /// <summary>
        /// Ratio of the smaller to the larger heat-capacity rate between air and water, so it
        /// always lies in (0, 1].
        /// </summary>
        private double Rdc { get; set; }

        private double Ug { get; set; }

        private double Hi { get; set; }


        private double AH { get; set; }

        private double VS { get; set; }

        private double Gm { get; set; }

        private double Theta_AM{ get; set; }

        private double Delta_Theta_A{ get; set; }

        private double JH{ get; set; }

        public List<COMETH_Base_Ventilation_Mecanique> Ventilation_Mecanique_Collection { get; set; }


        //PUBLIC Methods
        public COMETH_Puits_Hydraulique(COMETH_Data_Puits_Hydraulique aPuits_Hydraulique, COMETH_Data_Sortie_Puits_Hydraulique aData_Sortie_Puits_Hydraulique)
        {
            this.Index = aPuits_Hydraulique.Index;

            Ventilation_Mecanique_Collection = new List<COMETH_Base_Ventilation_Mecanique>();

            this.Transfert_Data(aPuits_Hydraulique);

            this.Init_Temp_Sol();

            this.Cadenceur.OnEndHour += this.Injecte_Data_Sortie;

            m_Data_Sortie_Puits_Hydraulique = aData_Sortie_Puits_Hydraulique;

        }

        ~COMETH_Puits_Hydraulique()
        {
            
        }

        //PUBLIC METHODS
        public void Transfert_Data(COMETH_Data_Puits_Hydraulique aData_PH)
        {
            m_Z = aData_PH.Z;

            m_Q_PH_max = aData_PH.Q_PH_max;
            m_P_PH_max = aData_PH.P_PH_max;
            m_L = aData_PH.L;
            m_d_i = aData_PH.d_i;
            m_e_p = aData_PH.e_p;
            m_Lamda_tube = aData_PH.Lamda_tube;
            this.m_gm = aData_PH.gm;

            //calcul initial
            Hi = 0.023 * (Lambda_eau_gl / m_d_i) * Math.Pow((Rho_eau_gl / Mu_eau_gl) * (4.0 * m_Q_PH_max) / (3600.0 * Math.PI * m_d_i), 0.8) * Math.Pow(11.46475, 0.3);

            // Heat transfer per metre of pipe: wall conduction ln(d_out/d_in)/(2πλ) in series with
            // the inner film 1/(π·d·Hi).
            Ug = 1 / ((1 / (2 * Math.PI * m_Lamda_tube)) * Math.Log((m_d_i + (2*m_e_p)) / m_d_i) + (1 / (Math.PI * m_d_i * Hi)));

            // Exchanger effectiveness 1 − exp(−NTU), with NTU = Ug·L divided by the water capacity
            // rate Q·ρ·Cp/3600.
            E_soleau = 1 - Math.Exp((-Ug) * m_L * 3600 / (m_Q_PH_max * Rho_eau_gl * Cp_eau_gl));

        }


        public void Init_Nouvelle_Heure()
        {

        }

        public void Run_Puits_Hydraulique()
        {
            Theta_G = Temperature_Sol();

            this.m_Theta_sol_h = Theta_G;

            double  E_batt_h_x_m;
            int l_is_chaud;

            E_batt_h_x_m = 0;
            l_is_chaud = 0;
            qm_air_neuf_total = 0; // kg/s

            // A single unit in heating puts the whole loop in heating mode. Lorvolia units count the
            // shared m_air as their flow rather than a flow of their own.
            foreach (COMETH_Base_Ventilation_Mecanique lVMC in this.Ventilation_Mecanique_Collection)
            {
                if (lVMC is COMETH_VMC_Simple_Flux_Insufflation)
                {
                    COMETH_VMC_Simple_Flux_Insufflation dVMC = (COMETH_VMC_Simple_Flux_Insufflation)lVMC;

                    dVMC.Get_Qm_air_neuf_horaire_Puits();

                    if (dVMC.Aut_Ch == 1)
                    {
                        E_batt_h_x_m = E_batt_h_x_m + (dVMC.Qm_air_neuf * dVMC.E_batt_ch);
                        l_is_chaud = 1;
                    }
                    else
                    {
                        E_batt_h_x_m = E_batt_h_x_m + (dVMC.Qm_air_neuf * dVMC.E_batt_fr);
                    }
                    qm_air_neuf_total = qm_air_neuf_total + dVMC.Qm_air_neuf;

                }
                else if (lVMC is COMETH_Ventilation_Mecanique_Lorvolia)
                {
                    COMETH_Ventilation_Mecanique_Lorvolia dVMC = (COMETH_Ventilation_Mecanique_Lorvolia)lVMC;

                    if (dVMC.m_Aut_ch == 1)
                    {
                        E_batt_h_x_m = E_batt_h_x_m + (this.m_air * dVMC.E_batt_ch);
                        l_is_chaud = 1;
                    }
                    else
                    {
                        E_batt_h_x_m = E_batt_h_x_m + (this.m_air * dVMC.E_batt_fr);
                    }
                    qm_air_neuf_total = qm_air_neuf_total + this.m_air;

                }
                else
                {
                    throw new Exception("La ventilation avec puits hydraulique doit forcement être d'un des 3 types suivants : " +
                        "COMETH_VMC_Simple_Flux_Insufflation, COMETH_VMC_Double_Flux, COMETH_Centrale_Double_Flux_DAC");
                }
            }


            // ajout du cas non SF
            if (qm_air_neuf_total > 0.00001)
            {
                E_batt_h = E_batt_h_x_m / qm_air_neuf_total;

                double qm_air_neuf_CP = 1 * qm_air_neuf_total * Cp_air; //W/K
                double Q_PH_CP = m_Q_PH_max * Rho_eau_gl * Cp_eau_gl / 3600; //W/K

                Rdc = Math.Min(qm_air_neuf_CP, Q_PH_CP) / Math.Max(qm_air_neuf_CP, Q_PH_CP);

                Theta_ext = Climat.Theta_ext.Valeur;

                // Solves the closed loop. With a = E_batt_h·Rdc and e = E_soleau, it combines out
                // = in + e·(Theta_G − in) with in = out + a·(Theta_ext − out). Example: e = 0.5, a
                // = 0.5, Theta_G = 12, Theta_ext = 0 give in = 3/0.75 = 4 and out = 8.
                Theta_eau_in_PH = (((E_soleau - (E_batt_h * Rdc * E_soleau)) * Theta_G) + ((E_batt_h * Rdc) * Theta_ext)) / (E_soleau + (E_batt_h * Rdc) - (E_batt_h * Rdc * E_soleau));

                Theta_eau_out_PH = Theta_eau_in_PH + (E_soleau * (Theta_G - Theta_eau_in_PH));
                if (l_is_chaud == 1)
                {
                    // ajout du  Theta_ext < Theta_eau_out_PH
                    if (Theta_ext < Theta_ext_arret_PH_hiver && (this.Type_gestion_PH == RT_Type_Gestion_PH.Gestion_Text || Theta_ext < Theta_eau_out_PH)) m_Q_PH = m_Q_PH_max;
                    else m_Q_PH = 0;
                }
                else
                {
                    // ajout du Theta_ext > Theta_eau_out_PH
                    if (Theta_ext > Theta_ext_arret_PH_ete && (this.Type_gestion_PH == RT_Type_Gestion_PH.Gestion_Text || Theta_ext > Theta_eau_out_PH)) m_Q_PH = m_Q_PH_max;
                    else m_Q_PH = 0;
                }

                W_PH_elec = 0;
                // Cooling over-ventilation through the loop is flagged only when the pump runs in
                // cooling mode.
                is_survent_Puits_active = 0;
                if (Q_PH > 0)
                {
                    W_PH_elec = m_P_PH_max;
                    is_survent_Puits_active = 1 - l_is_chaud;
                }
            }
        }


        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Writes the values last computed for the hour, at the current simulation index.
            var t = this.Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Puits_Hydraulique.O_Theta_Sol[t] = this.m_Theta_sol_h;
            m_Data_Sortie_Puits_Hydraulique.O_Theta_PH_eau_in[t] = this.Theta_eau_in_PH;
            m_Data_Sortie_Puits_Hydraulique.O_Theta_PH_eau_out[t] = this.Theta_eau_out_PH;
            m_Data_Sortie_Puits_Hydraulique.O_Q_PH[t] = this.m_Q_PH;
            m_Data_Sortie_Puits_Hydraulique.O_W_PH_elec[t] = this.W_PH_elec;
        }
    }
}
