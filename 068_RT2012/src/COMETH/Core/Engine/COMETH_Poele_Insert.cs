// Brought from 046_RE2020 (Core/Engine/COMETH_Poele_Insert.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Stove or insert heating generator. Run_Ch divides the request by Data.Rdim, works on that
    /// per-share value and multiplies the results back by Data.Rdim.
    /// </summary>
    public class COMETH_Poele_Insert : COMETH_Generateur, IMoteur_Service_Chauffage
    {
        #region Fields

        private double m_Pn_Gen;
        private double m_Eta_H_sys_N;
        private double m_Pauxvent;
        private double m_QH_sys_is_100;
        private double m_QH_sys_is_0;
        private double m_Qreqact;
        private double m_Qfouact;
        private double m_Phithrecact;
        #endregion

        #region Properties

        public double Pn_Gen_Ch
        {
            get
            {
                return m_Pn_Gen;
            }
        }

        public double Eta_H_sys_N
        {
            get
            {
                return m_Eta_H_sys_N;
            }
        }

        public double Pauxvent
        {
            get
            {
                return m_Pauxvent;
            }
        }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        #endregion

        #region Methodes
        public COMETH_Poele_Insert(COMETH_Data_Generateur_Poele_Insert aDataPoeleEtInsert, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aId_raccord_reseau) : base(aDataPoeleEtInsert, aData_Sortie_Generateur, 1, aId_raccord_reseau)
        {
            Copy(aDataPoeleEtInsert);
            Q_Cef_Ch = new RT_Consommations_Energies();
            m_Data_Sortie_Generateur.TypeCombustibleBois = aDataPoeleEtInsert.TypeCombustibleBois;
            m_Data_Sortie_Generateur.Is_Generateur_Poel = true;
        }

        private void Copy(COMETH_Data_Generateur_Poele_Insert aDataPoeleEtInsert)
        {
            m_Pn_Gen = aDataPoeleEtInsert.Pn_Gen;
            m_Eta_H_sys_N = aDataPoeleEtInsert.Eta_H_sys_N;
            m_Pauxvent = aDataPoeleEtInsert.Pauxvent;
        }

        /// <summary>
        /// The steps depend on each other in this order: the load rate needs the delivered heat,
        /// the losses need the load rate, consumption needs the losses, and efficiency and
        /// carry-over need both. Example: Pn 10, Eta 80, Rdim 2 and aQreq 30 give a per-share
        /// request of 15, delivery 10, rate 1, losses 2.5 and consumption 12.5; the totals are
        /// Q_fou 20, Q_cons 25 and 10 carried over.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();
            Calcul_Energie_Fournie_Par_Generateur(aQreq);
            Calcul_du_taux_de_charge();
            Calculs_des_pertes_de_l_appareil_de_chauffage();
            Calcul_de_la_consommation_de_l_appareil_de_chauffage();
            Energie_consommee_et_fournie();
            Calculs_consommation_auxiliaire();
            Calcul_des_pertes();
            Calcul_Eficacité();
            Calcul_Report();
            // Wood gets the combustion consumption and electricity gets the fan auxiliary. The
            // same Q_Cef_Ch object is refilled on each call before it is added for the current
            // hour.
            Q_Cef_Ch[RT_Types_Energies.Bois] = m_Q_cons;
            Q_Cef_Ch[RT_Types_Energies.Electricite] = m_Waux_Pro;
            Calcul_Final_Donnees_Sortie(aQreq);
            int t = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[t].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // The hour's delivered heat accumulates with +=, so several calls in one hour add up.
            m_Data_Sortie_Generateur.O_Q_fou_Ch[t] += m_Q_fou;
            return m_Q_fou;
        }
        private void Calcul_Energie_Fournie_Par_Generateur(double aQreq)
        {
            m_Qreqact = aQreq / Data.Rdim;
            // Per-share delivery is capped at the nominal power.
            m_Qfouact = Math.Min(m_Qreqact, m_Pn_Gen);
        }

        private void Calcul_du_taux_de_charge()
        {
            m_Taux_Charge = m_Qfouact / m_Pn_Gen;
        }

        private void Calculs_des_pertes_de_l_appareil_de_chauffage()
        {
            // Full-load losses come from the nominal efficiency given in percent: Eta 80 and Pn 10
            // give 20 / 80 * 10 = 2.5. Zero-load losses are 0, so losses grow linearly with the
            // load rate, for example 1.25 at rate 0.5.
            m_QH_sys_is_100 = (100 - m_Eta_H_sys_N) / m_Eta_H_sys_N * m_Pn_Gen;
            m_QH_sys_is_0 = 0.0;
            m_Phithrecact = m_Taux_Charge * m_QH_sys_is_100 + (1 - m_Taux_Charge) * m_QH_sys_is_0;
        }

        private void Calcul_de_la_consommation_de_l_appareil_de_chauffage()
        {
            m_Qconsact = m_Qfouact + m_Phithrecact;
        }
        private void Energie_consommee_et_fournie()
        {
            m_Q_fou = Data.Rdim * m_Qfouact;
            m_Q_cons = Data.Rdim * m_Qconsact;
        }

        private void Calculs_consommation_auxiliaire()
        {
            // Fan auxiliary in proportion to the load rate, scaled back by Data.Rdim.
            m_Waux_Pro = Data.Rdim * m_Taux_Charge * m_Pauxvent;
        }
        private void Calcul_des_pertes()
        {
            m_Phi_vc = 0;
        }

        private void Calcul_Eficacité()
        {
            // Because losses are proportional to the load rate, at any nonzero load this ratio
            // reduces to Eta_H_sys_N / 100, for example 5 / 6.25 = 0.8.
            m_Eta_eff = m_Qfouact / m_Qconsact;
        }

        private void Calcul_Report()
        {
            // Unmet request beyond the nominal power, scaled back by Data.Rdim; it is 0 whenever
            // the request fits.
            m_Q_rest = Data.Rdim * (m_Qreqact - m_Qfouact);
        }

        #endregion
    }
}
