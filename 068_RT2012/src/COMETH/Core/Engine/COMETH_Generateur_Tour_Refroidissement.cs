// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Tour_Refroidissement.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{

    /// <summary>
    /// Cooling tower used as a cooling generator. Each Run_Fr call derives this hour's available
    /// power from the upstream water loop given at construction and delivers as much of the request
    /// as that allows. It then books the pump and fan electricity and the delivered cooling into
    /// the hourly outputs.
    /// </summary>
    public class COMETH_Generateur_Tour_Refroidissement : COMETH_Generateur, IMoteur_Service_Refroidissement
    {
        #region Fields

        private COMETH_Source_Amont m_Source_Amont_Boucle_Eau;

        #endregion
        #region Properties

        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        /// <summary>
        /// Nominal cooling power of the tower: the power it can give this hour.
        /// </summary>
        public double Pn_Gen_Fr => m_Pmax;
        #endregion
        #region Methodes
        public COMETH_Generateur_Tour_Refroidissement(COMETH_Source_Amont aSource_Amont_Tour_Refroidissement, int aPos_Gen, int aIdraccord_Gnr, COMETH_Data_Sortie_Generateur aDataSortieGenerateur_Tour_Refroidissement)
        {
            m_Data_Sortie_Generateur = aDataSortieGenerateur_Tour_Refroidissement;
            // Subscribes the inherited COMETH_Generateur_OnNewHour handler to the clock's new-hour
            // event.
            Cadenceur.OnNewHour += COMETH_Generateur_OnNewHour;
            m_Idraccord_Gnr = aIdraccord_Gnr;
            m_Source_Amont_Boucle_Eau = aSource_Amont_Tour_Refroidissement;
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            // Available power grows with loop flow and with how far the loop temperature sits
            // above the tower outlet, clamped at zero: flow 2, loop 30 and outlet 25 give 2 ×
            // 1.163 × 998 × 5 ≈ 11607.
            m_Pmax = m_Source_Amont_Boucle_Eau.Qv_nom_tour * 1.163 * (998.0) * Math.Max(0, m_Source_Amont_Boucle_Eau.Theta_Amont_Gnr - m_Source_Amont_Boucle_Eau.Theta_es_tour);
            // With no positive temperature difference the request is dropped, so the tower
            // delivers nothing and also reports no unmet remainder.
            if (m_Source_Amont_Boucle_Eau.Theta_Amont_Gnr <= m_Source_Amont_Boucle_Eau.Theta_es_tour)
            {
                aQreq = 0.0;
            }
            m_Q_fou = Math.Min(aQreq, m_Pmax);
            // Zero available power would make the division meaningless, so the load ratio falls
            // back to 0.
            if (m_Pmax != 0)
            {
                m_Taux_Charge = m_Q_fou / m_Pmax;
            }
            else
            {
                m_Taux_Charge = 0.0;
            }
            m_Q_rest = aQreq - m_Q_fou;
            // Pump and fan draw scale linearly with the load ratio: at half load each uses half
            // its rated power.
            double Welec_pompes = m_Source_Amont_Boucle_Eau.Ppompes_Tour * m_Taux_Charge;
            double Welec_vent = m_Source_Amont_Boucle_Eau.Pvent_Tour * m_Taux_Charge;
            m_Q_cons = Welec_pompes + Welec_vent;
            Q_Cef_Fr[RT_Types_Energies.Electricite] = m_Q_cons;
            Calcul_Final_Donnees_Sortie(aQreq);
            int t = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[t].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_fou_Fr[t] += m_Q_fou;
            return m_Q_fou;
        }
        #endregion
    }
}
