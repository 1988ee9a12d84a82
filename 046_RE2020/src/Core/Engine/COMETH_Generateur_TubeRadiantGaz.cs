/*
 * Heating model for a gas radiant tube with no zero-load loss and maximum power equal to nominal
 * power; Run_Ch wraps the base sequence, writes fuel, auxiliary electricity and delivered energy
 * into the hourly output, and returns delivered energy scaled by Rdim.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Définit un générateur à combustion de type tube radiant
    /// </summary>
    internal class COMETH_Generateur_TubeRadiantGaz : COMETH_Generateur_Combustion,
        IMoteur_Service_Chauffage
    {
        public double Pn_Gen_Ch => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public COMETH_Generateur_TubeRadiantGaz(COMETH_Data_Generateur_TubeRadiantGaz aGenerateur_Combustion,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int Id_raccord_gnr)
            : base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, Id_raccord_gnr)
        {
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();
            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            
            Calcul_Differencies_Par_Poste_Chauffage(aQreq, aRat_puiDispo);

            Post_Calculs_Communs_Tous_Postes(aQreq);

            Calcul_Final_Donnees_Sortie(aQreq);

            #region MAJ Data_Sortie
            // Electricity is added with += after fuel is assigned, so auxiliaries accumulate when
            // the generator's own energy is electricity.
            Q_Cef_Ch[Id_En_Gen] = m_Q_cons;
            Q_Cef_Ch[E_Id_En_Gen.Electricite] += gk;

            int aT = base.Cadenceur.T_Simul.Valeur; ;
            m_Data_Sortie_Generateur.O_Q_Cef[aT].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[aT] += m_Q_fou;
            #endregion

            return m_Q_fou;
        }

        protected override void PertesChargeNulle()
        {
            m_Qp0 = 0;
        }

        protected override void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {
            m_Pmax = m_Pn_Gen;
        }

        protected override void EnergieFournie_Chauffage()
        {
            m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
            // Load ratio is delivered over maximum power, e.g. 6000 W of 10000 W gives 0.6, which
            // the auxiliary formula reads.
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        protected override void RendementEnCharge_Chauffage()
        {
            // Temperature-corrected efficiencies are capped by the base constructor's limits.
            m_Rpn_theta = Math.Min(Rpnom_max, m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr));
            m_Rpint_theta = Math.Min(Rpint_max, m_Rpint + m_a_int * (m_Theta_mes_int - m_Theta_aval_corr));
        }

        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            // Losses scale linearly with delivered energy at Fmaj*(100*PCSI - Rpn)/Rpn, so the
            // zero-delivery branch below returns the same limiting efficiency.
            m_Qpx = m_Fmaj * (100 - m_Rpn / m_PCSI) * m_Qfouact * m_PCSI / m_Rpn;
            // Efficiency uses delivered energy: 9000 W delivered with 1000 W loss at PCSI 0.9 gives
            // 81.
            m_ETAeff_pc = m_Qfouact > 0
                ? m_Qfouact / (m_Qfouact + m_Qpx) * 100 * m_PCSI
                : m_Rpn * m_PCSI * 100 / (m_Rpn + m_Fmaj * (100 * m_PCSI - m_Rpn));
        }

        protected override void RendementEnCharge_ECS()
        {
            // ECS keeps nominal efficiency and power, without the temperature correction used in
            // heating.
            m_ETAeff_pc = m_Rpn;
            m_Pmax = m_Pn_Gen;
        }
    }
}
