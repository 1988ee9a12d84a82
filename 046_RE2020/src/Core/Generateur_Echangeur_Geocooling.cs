/*
 * Models a geocooling heat exchanger used as a cooling generator. Initialise checks the
 * association mode and sizes Pn_Gen_Fr from fixed return temperatures. Each Run_Fr call decides on
 * or off from the upstream and downstream return temperatures, computes the available capacity
 * Pmax, and splits the request aQreq into the supplied part Q_fou and the remainder Qrest. The
 * downstream supply temperature comes from an epsilon-NTU calculation when an intermediate
 * exchanger is present; otherwise it equals the upstream return. Every Run_Fr call adds Waux_Pro
 * to Q_Cef_Fr, and Init_OnNewHour clears it with the other hourly outputs.
 */
using System;
using System.Collections.Generic;
using static System.Math;

namespace RE2020.Core
{
    internal class Generateur_Echangeur_Geocooling : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        #region Fields
        double m_Ce = 4190;
        double m_P_froid_tot;
        const double m_Theta_vc_ref_fr = 26;
        const double m_RhoSur3600 = 0.27944444444444444;
        #endregion
        /// <summary>
        /// Data must hold a Generateur_Echangeur_Geocooling_Data; otherwise the as cast yields null
        /// and every pData access throws a NullReferenceException.
        /// </summary>
        private Generateur_Echangeur_Geocooling_Data pData => Data as Generateur_Echangeur_Geocooling_Data;

        #region IMoteur_Generateur

        public double Q_fou { get; set; }
        public double Eta_eff { get; set; }
        public NORBEMEX_Data_Generateur Data { get; set; }
        public double Theta_amb { get; set; }

        #region Paramètres "Source amont"
        public IMoteur_Source_Amont Source_Amont { get; set; }
        public double Theta_amont { get; set; }
        #endregion
        public double Waux_Am { get; set; }
        public E_Id_En_Gen Id_En_Gen { get { return E_Id_En_Gen.Electricite; } }
        public List<double> parameters { get; set; }
        #endregion
        #region IMoteur_Generateur_Thermodynamique
        public double Phi_Rejet { get; set; }
        #endregion
        #region IMoteur_Service_Refroidissement
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return pData.Id_Fou_Gen; }
        }
        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        public double Q_cons { get { return 0; } }
        public double Taux_Charge { get; private set; }
        public double Phi_vc { get { return 0; } }
        public double Qprelec { get { return 0; } }
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        public double Pn_Gen_Fr { get; private set; }
        #endregion

        #region Constructeurs
        public Generateur_Echangeur_Geocooling()
        {
            this.Q_Cef_Fr = new RT_Consommations_Energies();
        }
        ~Generateur_Echangeur_Geocooling()
        {
            this.Q_Cef_Fr = null;
        }
        #endregion
        public double Phi_Vc_Gen => this.Phi_vc;
        public int Id_Parent_Production_Stockage { get; set; }
        public int Id_Refroidi { get; set; }
        #region Méthodes
        double m_Theta_r_amont;
        double m_Theta_d_amont;
        double m_qv_amont;
        double m_Theta_d_aval_pc;
        double m_Theta_r_aval;
        double m_qv_aval;
        /// <summary>
        /// Sizes Pn_Gen_Fr at nominal flows, using fixed return temperatures of 10 upstream and 20
        /// downstream; On_Off later overwrites these temperature fields on every run. Example
        /// without an intermediate exchanger: the supply temperature is 10, so Pn_Gen_Fr =
        /// qv_nom_aval × m_RhoSur3600 × m_Ce × 10.
        /// </summary>
        public void Initialise()
        {
            this.m_Id = pData.Index;
            this.m_Name = pData.Name;
            if (pData.Type_Association != E_Type_Association.Alterne && pData.Type_Association != E_Type_Association.Base_Complement)
                throw new Exception("T5_Gen_Echangeur_Geocooling: le paramètre Type_Association ne peut être saisi qu'aux valeurs 0 (Base + complément) ou 1 (Alterné). Corriger la saisie.");

            m_qv_aval = pData.qv_nom_aval;
            m_qv_amont = pData.qv_nom_amont;
            m_Theta_r_amont = 10;
            m_Theta_r_aval = 20;
            if (pData.Is_Echangeur_Intermediaire == E_Is_Echangeur_Intermediaire.Oui)
            {
                // NTU is based on the smaller of the two flows, and Cr is the smaller flow over
                // the larger, so Cr lies in (0, 1].
                double ldNTU = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Min(m_qv_aval, m_qv_amont));
                double ldCr = Min(m_qv_amont, m_qv_aval) / Max(m_qv_amont, m_qv_aval);
                double ldEpsilon_ech;
                // Counterflow effectiveness relation; the Cr = 1 branch avoids the 0/0 that the
                // general formula gives there. Example: with equal flows and NTU = 1, epsilon is
                // 0.5, so the supply temperature is 20 + 0.5 × (10 − 20) = 15.
                if (ldCr == 1)
                {
                    ldEpsilon_ech = ldNTU / (ldNTU + 1);
                }
                else
                {
                    ldEpsilon_ech = (1 - Exp(-1 * ldNTU * (1 - ldCr))) / (1 - ldCr * Exp(-1 * ldNTU * (1 - ldCr)));
                }
                m_Theta_d_aval_pc = m_Theta_r_aval + ldEpsilon_ech *  Min(m_qv_amont, m_qv_aval) * (m_Theta_r_amont - m_Theta_r_aval) / m_qv_aval;
            }
            else
            {
                // Without an intermediate exchanger the same loop crosses both sides, so the
                // upstream flow is aligned to the downstream one and the supply temperature equals
                // the upstream return.
                if (m_qv_amont != m_qv_aval)
                {
                    m_qv_amont = m_qv_aval;
                }
                m_Theta_d_aval_pc = m_Theta_r_amont;
            }
            // The Max(0, …) clamp keeps the rated capacity non-negative if the supply temperature
            // would exceed the downstream return.
            Pn_Gen_Fr = Max(0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
        }
        #endregion
        public void Termine(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Clears the hourly outputs. Q_Cef_Fr is only incremented by Run_Fr, so without this reset
        /// it would sum over all hours.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Taux_Charge = 0;
            Waux_Am = 0;
            Q_Cef_Fr.Clear();
        }
        /// <summary>
        /// Returns true only when the upstream return is below Theta_r_source_lim and colder than
        /// the downstream return. Example: Theta_amont 12 and Delta_Theta_amont 4 give 10;
        /// aTheta_aval 18 and Delta_Theta_aval 4 give 20; with a limit of 14 the exchanger runs.
        /// </summary>
        bool On_Off(double aTheta_aval)
        {
            // m_Theta_r_amont est la température de retour Source Amont (calcul de Gevo) pour le cas de l'échangeur simple et la température de retour site Intermédiaire pour le cas de l'échangeur intermédiaire'
            // m_Theta_r_aval est la température de retour Source Aval (calcul de Gevo) pour le cas de l'échangeur simple et la température de retour site Distribution Intermédiaire pour le cas de l'échangeur intermédiaire'
            m_Theta_r_aval = aTheta_aval + pData.Delta_Theta_aval / 2;
            m_Theta_r_amont = Theta_amont - pData.Delta_Theta_amont / 2;


            if (m_Theta_r_amont < pData.Theta_r_source_lim && m_Theta_r_aval > m_Theta_r_amont)
                return true;
            else
                return false;
        }

        /// <summary>
        /// Off state: nothing is supplied, no auxiliary power is used, and the whole request is
        /// passed on through Qrest.
        /// </summary>
        void Calcul_Sorties_Off(double aQreq)
        {
            Pmax = 0;
            Taux_Charge = 0;
            Q_fou = 0;
            Phi_Rejet = 0;
            Qrest = aQreq;
            Waux_Pro = 0;
            Id_Refroidi = 0;
            Eta_eff = 0;
        }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            if (On_Off(aTheta_aval) && aQreq > 0)
            {
                if (pData.Is_Echangeur_Intermediaire == E_Is_Echangeur_Intermediaire.Oui)
                {
                    // The downstream flow is cut to what carries aQreq at the design
                    // Delta_Theta_aval, capped at the nominal flow; Waux_Pro below scales with
                    // this ratio.
                    m_qv_aval = Min(pData.qv_nom_aval, aQreq / (m_RhoSur3600 * m_Ce * pData.Delta_Theta_aval));
                    m_qv_amont = pData.qv_nom_amont;
                    double ldNTU = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Min(m_qv_aval, m_qv_amont)); 
                    double ldCr = Min(m_qv_amont, m_qv_aval) / Max(m_qv_amont, m_qv_aval);
                    double ldEpsilon_ech;
                    if (ldCr == 1)
                    {
                        ldEpsilon_ech = ldNTU / (ldNTU + 1);
                    }
                    else
                    {
                        ldEpsilon_ech = (1 - Exp(-1 * ldNTU * (1 - ldCr))) / (1 - ldCr *  Exp(-1 * ldNTU * (1 - ldCr)));
                    }
                    m_Theta_d_aval_pc = m_Theta_r_aval + ldEpsilon_ech * Min(m_qv_amont, m_qv_aval) * (m_Theta_r_amont - m_Theta_r_aval) / m_qv_aval;
                }
                else
                {
                    // m_qv_aval is not recomputed in this branch, so when it equals qv_nom_aval
                    // Waux_Pro comes out as the full Pcprim_nom.
                    if (m_qv_amont != m_qv_aval)
                    {
                        m_qv_amont = m_qv_aval;
                    }
                    m_Theta_d_aval_pc = m_Theta_r_amont;
                }
                Pmax =  Max(0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
                // Alterne runs only if the whole request fits within Pmax, while Base_Complement
                // always supplies up to Pmax. Example: with aQreq 5000 and Pmax 3000, Alterne
                // switches off with Qrest 5000; Base_Complement gives Q_fou 3000, Qrest 2000 and
                // Taux_Charge 1.
                if((pData.Type_Association == E_Type_Association.Alterne && aQreq <= Pmax) || pData.Type_Association == E_Type_Association.Base_Complement)
                {
                    Waux_Pro = m_qv_aval / pData.qv_nom_aval * pData.Pcprim_nom;
                    Taux_Charge = Min(1, Abs(aQreq / Pmax));
                    Q_fou = Min(aQreq, Pmax);
                    Phi_Rejet = Q_fou;
                    Qrest = aQreq - Q_fou;
                    Id_Refroidi = 1;
                }
                else
                {
                    Calcul_Sorties_Off(aQreq);
                }
            }
            else
            {
                Calcul_Sorties_Off(aQreq);
            }
            // Accumulates, so several Run_Fr calls within one hour add up; the off path adds zero
            // because Calcul_Sorties_Off sets Waux_Pro to 0.
            Q_Cef_Fr[Id_En_Gen] += Waux_Pro;
            return Q_fou;
        }
    }
}
