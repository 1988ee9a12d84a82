/*
 * Models a gas absorption chiller that delivers cooling on each simulated step, on top of the
 * mono-post absorption generator. Run_Fr clears its cooling consumption record and resets the
 * inherited state. It then runs the base differentiated and final-output calculations, books gas
 * (scaled by Data.Rdim) and the electric value gk under the cooling function for the current
 * simulated step, and adds the delivered cooling to the output. The overrides plug into that base
 * sequence: full-load output is cut to zero outside the temperature limits, heat rejection counts
 * gas plus delivered cooling, and the DHW operating ratio is forced to zero.
 */
using System;
using static System.Math;

namespace RE2020.Core.Engine
{
    internal class COMETH_Generateur_Thermodynamique_AbsoGaz_Froid : COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste, IMoteur_Service_Refroidissement
    {
        /// <summary>
        /// Upper upstream-temperature and lower downstream-temperature limits, read from the data
        /// object in Copy and compared in Calcul_Puissance_Fournie_Pleine_Charge.
        /// </summary>
        private double m_Theta_Max_Am;
        private double m_Theta_Min_Av;
        public double Theta_Max_Am { get => m_Theta_Max_Am; }
        public double Theta_Min_Av { get => m_Theta_Min_Av; }
        public double Pn_Gen_Fr { get => m_Pn_Gen;  }
        public COMETH_Generateur_Thermodynamique_AbsoGaz_Froid(

        COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid aGenerateur_Thermodynamique_Gaz_Froid,

        COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
            int aPos_Gen,
            int aId_raccord_gnr

            ) : base(aGenerateur_Thermodynamique_Gaz_Froid, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Gaz_Froid);
            Id_Parent_Production_Stockage = aGenerateur_Thermodynamique_Gaz_Froid.Id_Parent_Production_Stockage;
            // One consumption record is created here and reused on every step, which is why Run_Fr
            // clears it first.
            Q_Cef_Fr = new RT_Consommations_Energies();
        }
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        #region Methods

        private void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid aGenerateur_Thermodynamique_Gaz)
        {
            m_Theta_Max_Am = aGenerateur_Thermodynamique_Gaz.Theta_Max_Am;
            m_Theta_Min_Av= aGenerateur_Thermodynamique_Gaz.Theta_Min_Av;
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Clearing drops the previous step's energies so they are not booked a second time.
            Q_Cef_Fr.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);
            Calcul_Final_Donnees_Sortie(aQreq);

            // Gas is the load-ratio consumption scaled by Data.Rdim, e.g. 10 × 2 = 20.
            Q_Cef_Fr[Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            Q_Cef_Fr[E_Id_En_Gen.Electricite] = gk;
            var t_Simul = this.Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[t_Simul].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t_Simul] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1)
        {
            // Raw full-load output is full-load gas times GUE, e.g. 50 × 0.6 = 30.
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc * m_GUE_pc;

            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                m_Pfou_pc = m_Pfou_pc_Brut;
                // Unmet demand after full-load output, e.g. 40 − 1 × 30 = 10, never below zero.
                m_Q_rest = Max(0, aQreq - aRat_puiDispo * m_Pfou_pc);
            }

            // In the "or" mode either limit alone zeroes output and leaves all demand unmet; the
            // "and" mode below needs both limits crossed at once.
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                if (m_Theta_amont > m_Theta_Max_Am || aTheta_aval < m_Theta_Min_Av)
                {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                    return;
                }
                m_Pfou_pc = m_Pfou_pc_Brut;
            }
            else if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                if (m_Theta_amont > m_Theta_Max_Am && aTheta_aval < m_Theta_Min_Av)
                {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0;
                    return;
                }
                m_Pfou_pc = m_Pfou_pc_Brut;
            }
        }

        protected override void Calcul_Rejet()
        {
            // Rejected heat is gas consumed plus cooling delivered at load ratio, scaled by
            // Data.Rdim.
            m_Phi_Rejet = (m_Pgaz_Cons_LR + m_Pfou_LR) * Data.Rdim;
        }
        internal override void Calcul_Rat_Fonct_ECS()
        {
            m_Rat_Fonct_ECS = 0;
        }
        #endregion





    }
}
