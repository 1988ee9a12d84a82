// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Heating-only gas absorption generator. It adds upstream and downstream temperature limits
    /// that can switch full-load output to zero. It books the resulting gas and auxiliary
    /// electricity under Chauffage.
    /// </summary>
    public class COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage : COMETH_Generateur_Thermodynamique_AbsoGaz_MonoPoste, IMoteur_Service_Chauffage
    {
        /// <summary>
        /// Both limits stay at 0 until Copy reads them from the data object in the constructor.
        /// </summary>
        private double m_Theta_Max_Av = 0;
        private double m_Theta_Min_Am = 0;

        public COMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage(
            COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage aGenerateur_Thermodynamique_Gaz_Chauffage,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
            int aPos_Gen,
             int aId_raccord_gnr) : base(aGenerateur_Thermodynamique_Gaz_Chauffage, aData_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {
            Copy(aGenerateur_Thermodynamique_Gaz_Chauffage);
            // RE2020-only part left out: the parent production-storage id (Id_Parent_Production_Stockage), absent from RT2012's generator data.
            Q_Cef_Ch = new RT_Consommations_Energies();
        }
        public double Theta_Max_Av
        {
            get
            {
                return m_Theta_Max_Av;
            }
        }

        public double Theta_Min_Am
        {
            get
            {
                return m_Theta_Min_Am;
            }
        }

        public double Pn_Gen_Ch
        {
            get
            {
                return m_Pn_Gen;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        private void Copy(COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage aGenerateur_Thermodynamique_Gaz)
        {
            m_Theta_Max_Av = aGenerateur_Thermodynamique_Gaz.Theta_Max_Av;
            m_Theta_Min_Am = aGenerateur_Thermodynamique_Gaz.Theta_Min_Am;
        }

        /// <summary>
        /// Clears and resets, then runs the template sequence Calcul_Differencie, which works per
        /// dimensioned unit. It then computes the scaled outputs and records them for the current
        /// step. The return value is the delivered heat m_Q_fou.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ch.Clear();

            Init_Variables();

            Calcul_Differencie(aQreq, aTheta_aval, aRat_puiDispo);


            Calcul_Final_Donnees_Sortie(aQreq);

            // m_Pgaz_Cons_LR is a per-unit value, because Calcul_Differencie divided the demand by
            // Data.Rdim. Multiplying by Data.Rdim brings it back to the total.
            Q_Cef_Ch[Id_En_Gen] = m_Pgaz_Cons_LR * Data.Rdim;
            // Assigned with =, unlike the radiator generator's +=, so a gas value under the same
            // key would be replaced.
            Q_Cef_Ch[RT_Types_Energies.Electricite] = Waux_Pro;

            int tick = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[tick].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            m_Data_Sortie_Generateur.O_Q_fou_Ch[tick] += m_Q_fou;

            return m_Q_fou;
        }

        /// <summary>
        /// Gross full-load output is the interpolated absorbed gas power times the interpolated
        /// GUE. The temperature-limit type then decides whether that output is available. With any
        /// other limit type, m_Pfou_pc keeps the 0 set by Init_Variables, and the part-load step
        /// takes its zero-load path.
        /// </summary>
        protected override void Calcul_Puissance_Fournie_Pleine_Charge(double aQreq, double aTheta_aval, double aRat_puiDispo = 1)
        {
            // INITIALISATION
            m_Pfou_pc_Brut = m_Pgaz_Cons_pc * m_GUE_pc;

            if (m_Type_Lim_T == E_Type_Lim_T.Pas_de_limite)
            {
                m_Pfou_pc = m_Pfou_pc_Brut;
                // Example: aQreq 20, aRat_puiDispo 0.5 and m_Pfou_pc 30 leave max(0, 20 - 15) = 5
                // unmet. A surplus gives 0, never a negative remainder.
                m_Q_rest = Math.Max(0d, aQreq - aRat_puiDispo * m_Pfou_pc);
                return;
            }

            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_ou_Tmin)
            {
                // Either limit alone switches output off: the upstream temperature below its
                // minimum, or the requested downstream temperature above its maximum. All demand
                // then remains unmet.
                if (m_Theta_amont < m_Theta_Min_Am || aTheta_aval > m_Theta_Max_Av)
                {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0d;
                }
                else
                {
                    m_Pfou_pc = m_Pfou_pc_Brut;
                }
                return;
            }
            if (m_Type_Lim_T == E_Type_Lim_T.Limite_sur_Tmax_et_Tmin)
            {
                // Output is cut only when both limits are crossed at once. A single crossing still
                // leaves full output.
                if (m_Theta_amont < m_Theta_Min_Am && aTheta_aval > m_Theta_Max_Av)
                {
                    m_Q_rest = aQreq;
                    m_Pfou_pc = 0d;
                    return;
                }
                else
                {
                    m_Pfou_pc = m_Pfou_pc_Brut;
                }
                return;
            }
        }

        protected override void Calcul_Rejet()
        {
            // The result is never positive. It is zero whenever gas consumption is at least the
            // delivered output. For example, gas 10 and delivered 14 give -4 multiplied by
            // Data.Rdim.
            m_Phi_Rejet = Math.Min(0d, m_Pgaz_Cons_LR - m_Pfou_LR) * Data.Rdim;
        }

        internal override void Calcul_Rat_Fonct_ECS()
        {
            // A heating-only generator gives no share of its running time to hot water.
            m_Rat_Fonct_ECS = 0d;
        }
    }
}
