using System;
using System.Linq;
using System.Collections.Generic;
using COMETH.Data.Entree.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique;
using RT2012.Extensions;

namespace COMETH.Moteur.Ven.Puits_Hydraulique
{
    /// <summary>
    /// Water-loop ground exchanger: each hour it sets the loop flow by outdoor-temperature
    /// hysteresis, then the outlet temperature and pump consumption.
    /// </summary>
    public class COMETH_Puits_Hydraulique : COMETH_Puits
    {
        #region Attributs

        //Valeur de température en début et fin de chauffes
        double m_Theta_arret_1;           // Température de l’air extérieur en dessous de laquelle le puits canadien hydraulique est arrêté [°C]
        double m_Theta_arret_2;           // Température de l’air extérieur en dessous de laquelle le puits canadien hydraulique fonctionne au maximum [°C]
        double m_Theta_dem_1;             // Température de l’air extérieur en dessous de laquelle le puits canadien hydraulique démarre  [°C]
        double m_Theta_dem_2;             // Température de l’air extérieur en dessous de laquelle le puits canadien hydraulique ne fonctionne plus qu’au minimum[°C]

        //Caratéristiques thermiques du PCH
        double m_Q_PH_max;                // Débit de fonctionnement maximal du puits canadien hydraulique [m3/h]
        double m_P_PH_max;                // Puissance électrique consommée au démarrage du puits canadien hydraulique [W]
        double m_L;                       // Longueur de la canalisation dans le sol [m]
        double m_d_i;                     // Diamčtre intérieur de la canalisation dans le sol [m]
        double m_e_p;                     // Epaisseur du tuyau de la canalisation [m]
        double m_Lamda_tube;              // Conductivité thermique du matériau constitutif de la canalisation [W/m.K]
        
        // piloter par le réseau de chaleur
        double m_Theta_z_h_1;             // Température de l’air extérieur la plus fraîche de la derničre heure [°C]
        double m_Theta_z_h_2;             // Température de l’air extérieur la plus fraîche pour la derničre - 1 heure [°C]

        double m_Q_PH;                    // Débit d’eau al’entrée de l’échangeur [m3/h]
        double m_Theta_PH_in;             // Température d’air ŕ l'entrée du puits[°C]
        double m_Theta_PH_out;            // Température d’air de sortie du puits [°C]
        double m_Theta_sol_h;             // Température du sol, ŕ l’heure t de la simulation [°C]
        double m_Theta_sol_h_1;           // Température du sol ŕ l’heureluta de la simulation [°C]
        double m_Theta_echangeur_out;     // Température de sortie d'eau du réseau de chaleur
        double m_Theta_echangeur_out_h_1; // Température de sortie d'eau du réseau de chaleur de la derničre heure
        double m_T_AN_avantPH;            // Température de l'air neuf avant l'entrée dans le puits [°C]
        double m_T_AN_apresPH;            // Température de l'air neuf ŕ la sortie du puits [°C]
        double m_C_air_neuf;              // caractéristique calorifique de l'air neuf [W/K]
        double m_C_eau_PH;                // caractéristique calorifique de l'eau [W/K]

        private double m_Q_PH_h_1 = 0f;           // Débit d’eau l’heureluta [m3/h]

        private double m_Cef;

        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Souffle_Collection;

	    COMETH_Data_Sortie_Puits_Hydraulique m_Data_Sortie_Puits_Hydraulique;
        
        #endregion
        #region Accesseurs

        public double Theta_z_h_1
        {
            get
            {
                return m_Theta_z_h_1;
            }
            set
            {
                m_Theta_z_h_1 = value;
            }
        }

        public double Q_PH
        {
            get
            {
                return m_Q_PH;
            }
            set
            {
                m_Q_PH = value;
            }
        }

        public double Theta_PH_out
        {
            get
            {
                return m_Theta_PH_out;
            }
            set
            {
                m_Theta_PH_out = value;
            }
        }

        public double Theta_echangeur_out
        {
            get
            {
                return m_Theta_echangeur_out;
            }
            set
            {
                m_Theta_echangeur_out = value;
            }
        }

        public double T_AN_avant_PH
        {
            set
            {
                m_T_AN_avantPH = value;
            }
        }

        public double T_AN_apres_PH
        {
            set
            {
                m_T_AN_apresPH = value;
            }
        }

        public double C_air_neuf
        {
            set
            {
                m_C_air_neuf = value;
            }
        }

        public double C_eau_PH
        {
            set
            {
                m_C_eau_PH = value;
            }
        }

        public double Cef
        {
            get
            {
                return m_Cef;
            }
        }

        public List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Souffle_Collection
        {
            get
            {
                return m_Ventil_Specifique_Souffle_Collection;
            }
            set
            {
                m_Ventil_Specifique_Souffle_Collection = value;
            }
        }

        #endregion
        #region Constructeurs

        public COMETH_Puits_Hydraulique(COMETH_Data_Puits_Hydraulique aPuits_Hydraulique, 
                                        COMETH_Data_Sortie_Puits_Hydraulique aData_Sortie_Puits_Hydraulique)
        {
            // Index must be copied before the data transfer so the instance is identified.
            Index = aPuits_Hydraulique.Index;
 
            m_Ventil_Specifique_Souffle_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();

            Transfert_Data(aPuits_Hydraulique);
            Init_Temp_Sol();
            // Seeds the previous-hour soil temperature so the first hour has an inlet temperature
            // when the previous flow is zero.
            m_Theta_sol_h_1 = Temperature_Sol();

            // OnEndHour shifts the current values into the previous-hour fields. Run reads those
            // fields, so this handler is what makes the hysteresis work.
            Cadenceur.OnEndHour += new EventHandler(OnEndHour);
        }

        ~COMETH_Puits_Hydraulique() 
        { 
            m_Ventil_Specifique_Souffle_Collection = null;
        }
        #endregion
        #region Méthodes

        public void Transfert_Data(COMETH_Data_Puits_Hydraulique aData_PH)
        {
            m_Z = aData_PH.Z;
            m_Theta_arret_1 = aData_PH.Theta_arret_1;
            m_Theta_arret_2 = aData_PH.Theta_arret_2;
            m_Theta_dem_1 = aData_PH.Theta_dem_1;
            m_Theta_dem_2 = aData_PH.Theta_dem_2;
            m_Q_PH_max = aData_PH.Q_PH_max;
            m_P_PH_max = aData_PH.P_PH_max;
            m_L = aData_PH.L;
            m_d_i = aData_PH.d_i;
            m_e_p = aData_PH.e_p;
            m_Lamda_tube = aData_PH.Lamda_tube;
            m_gm = aData_PH.gm;
        }

        /// <summary>
        /// Flow is 0 at or below Theta_arret_2 and maximum at or above Theta_dem_2. Between these,
        /// it ramps up from Theta_dem_1 when rising and down toward Theta_arret_2 when falling,
        /// never reversing the previous hour's flow within that band.
        /// </summary>
        private void Calcul_Debit()
        {
            if (!(Climat.Is_Conf_Adapt))
                m_Q_PH = 0;
            else
            {
                if (m_Theta_z_h_1 <= m_Theta_arret_2)
                    m_Q_PH = 0;
                else
                {
                    if (m_Theta_z_h_1 >= m_Theta_dem_2)
                    {
                        m_Q_PH = m_Q_PH_max;
                    }
                    else
                    {
                        if (m_Theta_z_h_2 <= m_Theta_z_h_1)
                        {
                            if (m_Theta_z_h_1 <= m_Theta_dem_1)
                                m_Q_PH = m_Q_PH_h_1;
                            else
                            {
                                // Equal thresholds would divide by zero, so this case jumps
                                // straight to full flow.
                                if (m_Theta_dem_2 == m_Theta_dem_1)
                                    m_Q_PH = m_Q_PH_max;
                                else
                                    m_Q_PH = Math.Max(m_Q_PH_max * (m_Theta_z_h_1 - m_Theta_dem_1) / (m_Theta_dem_2 - m_Theta_dem_1), m_Q_PH_h_1);
                            }
                        }
                        else
                        {
                            if (m_Theta_z_h_1 >= m_Theta_arret_1)
                                m_Q_PH = m_Q_PH_h_1;
                            else
                            {
                                if (m_Theta_arret_1 == m_Theta_arret_2)
                                    m_Q_PH = 0;
                                else
                                    m_Q_PH = Math.Min(m_Q_PH_max * (m_Theta_z_h_1 - m_Theta_arret_2) / (m_Theta_arret_1 - m_Theta_arret_2), m_Q_PH_h_1);
                            }
                        }
                    }
                }
            }

            // Pump power is proportional to flow. Example: half flow with P_PH_max 60 W gives 30
            // W. A Q_PH_max of zero gives NaN.
            m_Cef = m_Q_PH / m_Q_PH_max * m_P_PH_max;
        }

        /// <summary>
        /// Returns 0 when the flow is zero, avoiding division by zero in the NTU.
        /// </summary>
        private double Efficacité_Puits()
        {
            //Fonction de l'efficacité du Puits
            if (m_Q_PH != 0)
            {
                double b;                       // Nombre de Nusselt 
                double e;                       // Conductance thermique globale de l’échangeur [W/m.K]
                double g = 0f;                  // Efficacité du puits [-]

                //Nombre de Nusselt 
                b = 0.023 * 0.496 / m_d_i * Math.Pow(1.1555555555555554 * m_Q_PH / (Math.PI * m_d_i) / 0.001516, 0.8) * Math.Pow(11.46475, 0.3);

                //Conductance thermique globale de l’échangeur
                e = 1 / (1 / (2 * Math.PI * m_Lamda_tube) * Math.Log((m_d_i + 2 * m_e_p) / m_d_i) + 1 / (Math.PI * m_d_i * b));

                //calcul de l'efficacité du puits
                g = 1 - Math.Exp(-e * m_L / (1.0 / 3600 * m_Q_PH * 1040 * 3751));
                return (g);
            }
            else
                return (0);
        }

        public void Calcul_Theta_PH_out()
        {
            // With no flow in the previous hour, the water is taken to sit at the previous soil
            // temperature. Otherwise it returns from the exchanger outlet.
            if (m_Q_PH_h_1 == 0)
                m_Theta_PH_in = m_Theta_sol_h_1;
            else
                m_Theta_PH_in = m_Theta_echangeur_out_h_1;

            m_Theta_PH_out = m_Theta_PH_in + Efficacité_Puits() * (m_Theta_sol_h - m_Theta_PH_in);
        }

        /// <summary>
        /// Soil temperature must be updated before the flow and outlet calculations that use it.
        /// </summary>
        public double Run()
        {            
            m_Theta_sol_h = Temperature_Sol();

            //Calcul du debit
            Calcul_Debit();

            //Température de sortie du puits
            Calcul_Theta_PH_out();
            return (m_Theta_PH_out);
        }

        /// <summary>
        /// Stores this hour's values as the previous-hour values. m_Theta_z_h_1 itself is set from
        /// outside through its property.
        /// </summary>
        private void OnEndHour(object sender, EventArgs e)
        {
            m_Q_PH_h_1 = m_Q_PH;
            m_Theta_z_h_2 = m_Theta_z_h_1;
            m_Theta_sol_h_1 = m_Theta_sol_h;
            m_Theta_echangeur_out_h_1 = m_Theta_echangeur_out;
        }

        private void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            int i = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Puits_Hydraulique.O_Theta_Sol[i] = m_Theta_sol_h;
            m_Data_Sortie_Puits_Hydraulique.O_Theta_PH_eau_in[i] = m_Theta_PH_in;
            m_Data_Sortie_Puits_Hydraulique.O_Theta_PH_eau_out[i] = m_Theta_PH_out;
            m_Data_Sortie_Puits_Hydraulique.O_T_AN_avant_PH[i] = m_T_AN_avantPH;
            m_Data_Sortie_Puits_Hydraulique.O_T_AN_apres_PH[i] = m_T_AN_apresPH;
            m_Data_Sortie_Puits_Hydraulique.O_C_air_neuf[i] = m_C_air_neuf;
            m_Data_Sortie_Puits_Hydraulique.O_C_eau_PH[i] = m_C_eau_PH;
            m_Data_Sortie_Puits_Hydraulique.O_Q_PH[i] = m_Q_PH;
            m_Data_Sortie_Puits_Hydraulique.O_Theta_Z_h_1[i] = m_Theta_z_h_1;

            // Carries the running pump-consumption total forward, so each hour adds only its own
            // Cef.
            if (i != 0)
                m_Data_Sortie_Puits_Hydraulique.O_Cef_cumul[i] = m_Data_Sortie_Puits_Hydraulique.O_Cef_cumul[i - 1];

            m_Data_Sortie_Puits_Hydraulique.O_Cef_cumul[i] += m_Cef;
        }
        #endregion
    }
}
