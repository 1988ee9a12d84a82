/*
 * Models a cooling generator that draws on a ground source, either directly or through an
 * intermediate heat exchanger. Initialise checks the association type and computes the nominal
 * cooling power Pn_Gen_Fr from fixed reference return temperatures of 10 °C and 20 °C. Run_Fr
 * first calls On_Off, which sets the return-temperature fields. It then recomputes the downstream
 * supply temperature, takes the power limit Pmax, and splits the demand into Q_fou and Qrest.
 * Q_Cef_Fr is accumulated with +=, so Init_OnNewHour must clear it before each hour's runs.
 */
using System;
using System.ComponentModel.Composition;
using System.Linq;
using RE2020.Entree.Gen;
using RE2020.Extensions;

namespace RE2020.Moteur.Gen
{
    /// <summary>
    /// Générateur de rafraîchissement par échangeur sur source géothermique (geocooling).
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.Generateur_Echangeur_Geocooling_Data")]
    public class Generateur_Echangeur_Geocooling : Moteur_Object_Base, IMoteur_Generateur_Extension
    {
        /// <summary>
        /// Working state shared by Initialise, On_Off and Run_Fr. The return temperatures are
        /// overwritten by On_Off on every run, and the flows and supply temperature are overwritten
        /// in Run_Fr's exchanger branch.
        /// </summary>
        double m_Theta_r_amont, m_Theta_d_amont, m_qv_amont, m_Theta_d_aval_pc, m_Theta_r_aval, m_qv_aval, m_P_froid_tot;
        private const double m_Theta_vc_ref_fr = 26;                          //!> Température de consigne froid.
        private const double m_RhoSur3600 = 0.27944444444444444;             //!> Rho_air/3600
        private double m_Ce = 4190;

        public int Id_Parent_Production_Stockage { get; set; }

        public Generateur_Echangeur_Geocooling()
        {
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        ~Generateur_Echangeur_Geocooling()
        {
            Q_Cef_Fr = null;
        }



        /// <summary>
        /// Returns null when Data holds another data type, so every member that reads pData needs
        /// the specific geocooling data assigned.
        /// </summary>
        Generateur_Echangeur_Geocooling_Data pData
        {
            get
            {
                return this.Data as Generateur_Echangeur_Geocooling_Data;
            }

        }


        public double Phi_Vc_Gen { get { return this.Phi_vc; } }
        public double Q_fou { get; set; }
        public double Eta_eff { get; set; }
        public NORBEMEX_Data_Generateur Data
        {
            get;
            set;
        }
        public double Theta_amb
        {
            get;
            set;
        }

        public IMoteur_Source_Amont Source_Amont
        {
            get;
            set;
        }
        public double Theta_amont
        {
            get;
            set;
        }
        public double Waux_Am
        {
            get;
            set;
        }

        public E_Id_En_Gen Id_En_Gen
        {
            get
            {
                return E_Id_En_Gen.Elec_I2_CHauf_30;
            }
        }

        public double Phi_Rejet { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return this.pData.Id_Fou_Gen;
            }
        }





        public double Qrest { get; private set; }
        public double Waux_Pro { get; private set; }
        public double Pmax { get; private set; }
        /// <summary>
        /// Q_cons and Phi_vc are always 0, so Phi_Vc_Gen also always reads 0.
        /// </summary>
        public double Q_cons { get { return 0; } }
        public double Taux_Charge { get; private set; }
        public double Phi_vc { get { return 0; } }
        public double Qprelec { get { return 0; } }

        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        public double Pn_Gen_Fr { get; private set; }
        public int Id_Refroidi { get; set; }

        #region PHASESINIT

        public void Initialise()
        {
            m_Id = this.pData.Index;
            m_Name = this.pData.Name;
            if (pData.Type_Association != E_Type_Association.Alterne && pData.Type_Association != E_Type_Association.Base_Complement)
            {
                throw new Exception("T5_Gen_Echangeur_Geocooling: le paramètre Type_Association ne peut être saisi qu'aux valeurs 0 (Base + complément) ou 1 (Alterné). Corriger la saisie.");
            }
            //   Echangeur
            m_qv_aval = this.pData.qv_nom_aval;
            m_qv_amont = this.pData.qv_nom_amont;
            m_Theta_r_amont = 10;                                                                                                         // (°C) : température entrée retour source
            m_Theta_r_aval = 20;                                                              //(°C) : température retour aval échangeur

            if (this.pData.Is_Echangeur_Intermediaire == E_Is_Echangeur_Intermediaire.Oui)
            {
                // Ntu is the nominal UA divided by the smaller capacity rate; Csr is the smaller
                // flow over the larger one, so it lies in (0, 1] for positive flows.
                double Ntu = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Math.Min(m_qv_aval, m_qv_amont));
                double Csr = Math.Min(m_qv_amont, m_qv_aval) / Math.Max(m_qv_amont, m_qv_aval);

                double epsilon;
                // Equal flows take the limit form. For example, Ntu = 1 gives epsilon = 0.5.
                if (Csr == 1)
                {
                    epsilon = Ntu / (Ntu + 1);
                }
                else
                {
                    // Counter-flow effectiveness relation for unequal capacity rates.
                    epsilon = (1 - Math.Exp(-1 * Ntu * (1 - Csr))) / (1 - Csr * Math.Exp(-1 * Ntu * (1 - Csr)));
                }
                // Moves the supply temperature from the downstream return toward the source return
                // by epsilon. With equal flows, epsilon 0.5, 20 °C and 10 °C, it gives 20 + 0.5 ×
                // (10 − 20) = 15 °C.
                m_Theta_d_aval_pc = m_Theta_r_aval + epsilon * Math.Min(m_qv_amont, m_qv_aval) * (m_Theta_r_amont - m_Theta_r_aval) / m_qv_aval;

                //    (°C) : température départ aval échangeur
            }
            else
            {
                // Without an exchanger, the source water flows straight through. The upstream flow
                // is forced to the downstream flow, and the supply temperature equals the source
                // return temperature.
                if (m_qv_amont != m_qv_aval)
                {
                    this.m_qv_amont = m_qv_aval;
                }
                m_Theta_d_aval_pc = m_Theta_r_amont;
            }
            // Positive only when the supply is colder than the downstream return. With 15 °C
            // against 20 °C, it is qv_aval × m_RhoSur3600 × 4190 × 5.
            Pn_Gen_Fr = Math.Max(0, (m_qv_aval) * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
        }



        public void Termine(object sender, System.EventArgs e)
        {

        }


        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            Q_fou = 0;
            Qrest = 0;
            Waux_Pro = 0;
            Eta_eff = 0;
            Taux_Charge = 0;
            Waux_Am = 0;
            Q_Cef_Fr.Clear();

        }

        #endregion


        #region USE CASE REFROIDISSEMENT SEUL

        private bool On_Off(double aTheta_aval)
        {
            // Returns come from the mean temperatures shifted by half of each side's temperature
            // drop. For example, Theta_amont 14 with Delta_Theta_amont 4 gives 12 °C. The
            // generator runs only when the source is below Theta_r_source_lim and colder than the
            // downstream return.
            m_Theta_r_aval = aTheta_aval + pData.Delta_Theta_aval / 2;
            m_Theta_r_amont = Theta_amont - pData.Delta_Theta_amont / 2;                             //  (°C) : température entrée retour source
            if (m_Theta_r_amont < pData.Theta_r_source_lim && m_Theta_r_aval > m_Theta_r_amont) return true;

            return false;
        }

        private void Calcul_Sorties_Off(double aQreq)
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
                    // Flow is reduced to what carries aQreq at the downstream temperature drop,
                    // capped at the nominal flow. A smaller demand therefore lowers both the
                    // supply temperature and Waux_Pro.
                    m_qv_aval = Math.Min(pData.qv_nom_aval, aQreq / (m_RhoSur3600 * m_Ce * pData.Delta_Theta_aval));           //   (m3/h) : débit aval échangeur
                    m_qv_amont = pData.qv_nom_amont;
                    double Ntu = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Math.Min(m_qv_aval, m_qv_amont));
                    double Csr = Math.Min(m_qv_amont, m_qv_aval) / Math.Max(m_qv_amont, m_qv_aval);

                    double epsilon;
                    if (Csr == 1) { epsilon = Ntu / (Ntu + 1); } else
                    {
                        epsilon = (1 - Math.Exp(-1 * Ntu * (1 - Csr))) / (1 - Csr * Math.Exp(-1 * Ntu * (1 - Csr)));
                    }
                    m_Theta_d_aval_pc = m_Theta_r_aval + epsilon * Math.Min(m_qv_amont, m_qv_aval) * (m_Theta_r_amont - m_Theta_r_aval) / m_qv_aval;
                }
                else
                {
                    if (m_qv_amont != m_qv_aval)
                    {
                        this.m_qv_amont = m_qv_aval;
                    }
                    m_Theta_d_aval_pc = m_Theta_r_amont;
                }
                Pmax = Math.Max(0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));

                // In alternate mode the generator runs only if it can cover the whole demand;
                // otherwise everything goes to Qrest. In base-plus-complement mode it always runs,
                // and any excess over Pmax stays in Qrest.
                if ((pData.Type_Association == E_Type_Association.Alterne && aQreq <= Pmax) || pData.Type_Association == E_Type_Association.Base_Complement)
                {
                    // Auxiliary power scales linearly with the flow ratio. Half the nominal flow
                    // gives half of Pcprim_nom.
                    Waux_Pro = (m_qv_aval / pData.qv_nom_aval) * pData.Pcprim_nom;
                    Taux_Charge = Math.Min(1, Math.Abs(aQreq / Pmax));
                    Q_fou = Math.Min(aQreq, Pmax);
                    Phi_Rejet = Q_fou;
                    Qrest = aQreq - Q_fou;
                    Id_Refroidi = 1;
                }
                else
                {
                    this.Calcul_Sorties_Off(aQreq);
                }
            }
            else
            {
                this.Calcul_Sorties_Off(aQreq);
            }

            // Added, not assigned, so several calls within one hour sum until Init_OnNewHour
            // clears the totals.
            Q_Cef_Fr[Id_En_Gen] += Waux_Pro;
            return Q_fou;
        }

        #endregion
    }

}
