/*
 * Heating model for a gas radiant panel with no zero-load loss and maximum power fixed at nominal
 * power; the base class drives each hourly call, and Run_Ch records fuel and auxiliary electricity
 * in the hourly output and returns delivered energy scaled by Rdim.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Définit un générateur à combustion de type panneau radiant
    /// </summary>
    internal class COMETH_Generateur_PanneauRadiantGaz : COMETH_Generateur_Combustion,
        IMoteur_Service_Chauffage
    {
        public double Pn_Gen_Ch => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public COMETH_Generateur_PanneauRadiantGaz(COMETH_Data_Generateur_PanneauRadiantGaz aGenerateur_Combustion,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aId_raccord_gnr)
            : base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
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
            // Generator energy is assigned first and electricity added with +=, so auxiliaries add
            // to the fuel term when the generator's own energy is electricity.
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
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            m_Qpx = m_Fmaj * (100 - m_Rpn / m_PCSI) * m_Qfouact * m_PCSI / m_Rpn;
            // Qpx is proportional to Qfouact, so the zero-delivery fallback is the same ratio: Rpn
            // 80, PCSI 0.9 and Fmaj 1 give 8000 W delivered, 1000 W lost and 80 either way.
            m_ETAeff_pc = m_Qfouact > 0
                ? m_Qfouact / (m_Qfouact + m_Qpx) * m_PCSI * 100
                : m_Rpn * m_PCSI * 100 / (m_Rpn + m_Fmaj * (100 * m_PCSI - m_Rpn));
        }

        protected override void RendementEnCharge_Chauffage()
        {
            // Corrected efficiencies are held at or below the caps computed in the base
            // constructor.
            m_Rpn_theta = Math.Min(Rpnom_max, m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr));
            m_Rpint_theta = Math.Min(Rpint_max, m_Rpint + m_a_int * (m_Theta_mes_int - m_Theta_aval_corr));
        }

        protected override void RendementEnCharge_ECS()
        {
            // In ECS the temperature-corrected efficiency is not capped and scales maximum power:
            // a corrected 84 against Rpn 80 gives Pmax = 1.05 * Pn_Gen.
            m_Rpn_theta = m_Rpn + m_a_nom * (m_Theta_mes_nom - m_Theta_aval_corr);        //Rendement en charge en ECS
            m_ETAeff_pc = m_Rpn_theta;                                              //En mode ECS le rendement effectif est le rendement en charge 
            m_Pmax = m_Pn_Gen / m_Rpn * (m_Rpn_theta);                  //Puissance max du générateur en mode ECS

        }
    }
}
