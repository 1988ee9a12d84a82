// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_RadiateurGaz.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Définit un générateur à combustion de type radiateur
    /// </summary>
    public class COMETH_Generateur_RadiateurGaz : COMETH_Generateur_Combustion,
        IMoteur_Service_Chauffage
    {
        //Constructeur :
        //--------------------------------
        public COMETH_Generateur_RadiateurGaz(COMETH_Data_Generateur_RadiateurGaz aGenerateur_Combustion,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            // These four constants feed RendementEnCharge_Chauffage. The nominal efficiency gains
            // 0.04 point, and the intermediate one 0.05 point, for each degree that the corrected
            // downstream temperature sits below 70 or 50 respectively. Rpnom_max and Rpint_max cap
            // both results.
            m_a_nom = 0.04;
            m_a_int = 0.05;
            m_Theta_mes_nom = 70;
            m_Theta_mes_int = 50;
            // Created once here and cleared at the start of each Run_Ch, so the same instance is
            // refilled on every time step.
            Q_Cef_Ch = new RT_Consommations_Energies();
        }

        public double Pn_Gen_Ch => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        /// <summary>
        /// Resets the working variables, runs the common pre-calculations with the downstream
        /// temperature, then the heating-specific step, then the common post-calculations and the
        /// final outputs. It then books consumption and delivered heat for the current step and
        /// returns m_Q_fou.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();
            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);

            Calcul_Differencies_Par_Poste_Chauffage(aQreq, aRat_puiDispo);

            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);


            #region MAJ Data_Sortie
            Q_Cef_Ch[Id_En_Gen] = m_Q_cons;
            // The += matters when Id_En_Gen is itself Electricite: fuel and auxiliary electricity
            // then add up under one key instead of one overwriting the other.
            Q_Cef_Ch[RT_Types_Energies.Electricite] += m_Waux_Pro;

            int aT = base.Cadenceur.T_Simul.Valeur; ;
            m_Data_Sortie_Generateur.O_Q_Cef[aT].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // The += accumulates delivered heat, so several calls within the same simulated step
            // add up in O_Q_fou_Ch.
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
            // Example: with m_Qreqact 12 and m_Pmax 10, m_Qfouact is 10 and the load ratio is 1.0.
            // A smaller demand of 5 gives a ratio of 0.5.
            m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            // Example with m_Fmaj 1, m_PCSI 1 and m_Rpn 90: losses are (100 - 90) * Qfouact / 90.
            // A delivered 9 therefore gives m_Qpx = 1.
            m_Qpx = m_Fmaj * (100 - m_Rpn / m_PCSI) * m_Qfouact * m_PCSI / m_Rpn;
            // Continuing the example: m_Qreqact 9 and m_Qpx 1 give 9 / 10 * 100 * 1 = 90.
            m_ETAeff_pc = (m_Qreqact / (m_Qreqact + m_Qpx)) * 100 * m_PCSI;
        }

        protected override void RendementEnCharge_Chauffage()
        {
            // Example: m_Rpn 88 with a corrected downstream temperature of 40 gives 88 + 0.04 * 30
            // = 89.2, unless Rpnom_max is lower.
            m_Rpn_theta = Math.Min(Rpnom_max, m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr));
            m_Rpint_theta = Math.Min(Rpint_max, m_Rpint + m_a_int * (m_Theta_mes_int - m_Theta_aval_corr));
        }

        protected override void RendementEnCharge_ECS()
        {
            // For hot water, no temperature correction is applied: the nominal efficiency is used
            // as is and the maximum power is the nominal power.
            m_ETAeff_pc = m_Rpn;
            m_Pmax = m_Pn_Gen;
        }
    }
}
