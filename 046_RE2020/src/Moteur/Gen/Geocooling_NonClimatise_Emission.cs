using System;
using System.ComponentModel.Composition;
using RE2020.Entree.Gen;
using RE2020.Extensions;

namespace RE2020.Moteur.Gen
{
    [Export(typeof(IMoteur_Emission_Rafraichissement_Direct_Extension))]
    [ExportMetadata("DataType", "RE2020.Entree.Gen.Geocooling_NonClimatise_Emission_Data")]
    public class Geocooling_NonClimatise_Emission : IMoteur_Emission_Rafraichissement_Direct_Extension
    {
        #region Membres

        const double m_RhoSur3600 = 0.2777777777777778;               //!> Rho/3600
        const double m_Part_recup_intg = 0.6;                   //!> Part de la récupération de chaleur des pertes distribution et distribution intégrée dans le volume chauffé [-].
        private double m_Ce = 4190;
        /// !> Part convective des émetteurs de froid selon la Typologie_Emetteur_Fr [-].
        double[] m_List_Pem_conv_fr = { 0.95, 0.8, 0.5, 0.35, 0.2 };
        public double m_Theta_s_eff;                                                    //!>Théta_s_eff Température de sortie d'air soufflé ou refoulé dans le groupe d'émission (°C).
        double m_Phi_Pertes_d;                                                  //!> Pertes au niveau du groupe d'émission côté départ
        double m_Phi_Pertes_r;                                                  //!> Pertes au niveau du groupe d'émission côté retour
        #endregion
        public Geocooling_NonClimatise_Emission()
        {

        }

        ~Geocooling_NonClimatise_Emission()
        {
        }

        Geocooling_NonClimatise_Emission_Data pData
        {
            get
            {
                return this.Data as Geocooling_NonClimatise_Emission_Data;
            }

        }
        /// <summary>
        /// Données d'entrée de l'émetteur.
        /// </summary>
        public NORBEMEX_Data_Emission_Rafraichissement_Direct Data
        {
            get;
            set;
        }
        public int Index
        {
            get { return Data.Index; }
        }
        #region Membres nécessaire à l'emetteur
        private double m_Pem_Conv
        {
            get
            {
                if (pData.Typologie_Emetteur_Froid == Geocooling_NonClimatise_Emission_Data.E_Typologie_Emetteur_Fr.Pem_personnalise)
                {
                    return pData.Pem_conv;
                }
                else
                {
                    return m_List_Pem_conv_fr[(int)pData.Typologie_Emetteur_Froid - 1];
                }
            }
        }

        #endregion

        #region PHASESINIT
        public void Initialise()
        {
        }

        public void Termine(object sender, System.EventArgs e)
        {

        }


        public void Init_OnNewHour(object sender, System.EventArgs e)
        {
            Phi_utile = 0;
            Qeff = 0;
            this.m_Phi_Pertes_d = 0;
            this.m_Phi_Pertes_r = 0;
        }
        #endregion
        #region USE CASE EMISSION SEULE



        public double Theta_sd { get; set; }
        public int I_occ { get; set; }
        public int IRelance { get; set; }
        public double Theta_Cons_Fr { get; set; }
        public int Aut_ch_eff { get; set; }
        public double Theta_i_moy { get; set; }
        public double Theta_rm_moy { get; set; }
        public double W_int_fin { get; set; }
        public double Theta_ext { get; set; }
        public double W_ext { get; set; }
        public double Phi_crois { get; set; }
        public double Theta_Cons { get; set; }
        public bool Is_On { get; set; }

        public double Phi_utile { get; set; }

        public double W_aux_dis { get; set; }

        public double W_aux_vent { get; set; }

        public double Qth_recup_vc { get; set; }

        public double Qeff { get; set; }

        public double Theta_s_eff { get { return this.m_Theta_s_eff; } }

        public double Theta_d_dist { get; set; }


        /// <summary>
        /// Both arguments are ignored; the emitter is active exactly when Is_On is set.
        /// </summary>
        public bool Est_Active(bool aIsClimatise, bool aIRelance)
        {

            return this.Is_On;
        }

        public void Calcul_Temp_Cons()
        {
            this.Theta_Cons = Theta_Cons_Fr;
        }

        /// <summary>
        /// When Is_On is false nothing is updated, and Phi_utile, Qeff and losses keep the zeros
        /// from Init_OnNewHour.
        /// </summary>
        public void Run_Emission()
        {
            if (this.Is_On)
            {

                // Exchange over half the duct length uses the mean-temperature form: ((C −
                // K/2)·T_in + K·T_amb) / (C + K/2).
                double Theta_s_pr = ((pData.qv_nom_em * m_RhoSur3600 * m_Ce - pData.Uvc * (pData.Lvc / 2) / 2) * this.Theta_d_dist + pData.Uvc * (pData.Lvc / 2) * Theta_i_moy) / (pData.qv_nom_em * m_RhoSur3600 * m_Ce + pData.Uvc * (pData.Lvc / 2) / 2);   //(°C) : température d'entrée dans le groupe d'émission.

                this.m_Phi_Pertes_d = pData.qv_nom_em * m_RhoSur3600 * m_Ce * (this.Theta_d_dist - Theta_s_pr);
                double Theta_sair = m_Pem_Conv * Theta_i_moy + (1 - m_Pem_Conv) * Theta_rm_moy; // (°C) : température d'air vue par l'émetteur.
                double Kem_100_pc = pData.Kem_100 / (1 - pData.Pper_em);                                                                           // Coefficient de pertes (W/K) du groupe d'émission tenant compte de la part de pertes récupérées au niveau Du local.
                double Theta_s_eff100 = ((pData.qv_nom_em * m_RhoSur3600 * m_Ce - Kem_100_pc / 2) * Theta_s_pr + Kem_100_pc * Theta_sair) / (pData.qv_nom_em * m_RhoSur3600 * m_Ce + Kem_100_pc / 2);                      // (°C) : température de sortie à débit nominal.
                double Phi_em100mod = (1 - pData.Pper_em) * pData.qv_nom_em * m_RhoSur3600 * m_Ce * (Theta_s_pr - Theta_s_eff100);                         // (W) : puissance fournie à 100 % du débit nominal
                // Cooling powers are negative, so Max keeps the smaller magnitude. Output is
                // therefore limited both by the demand Phi_crois and by the capacity at nominal
                // flow.
                double Phi_em100crois = Math.Max(Phi_em100mod, Phi_crois);

                // Only a negative (cooling) power runs the emitter. Zero or positive leaves it
                // idle with zero flow.
                if (Phi_em100crois < 0)
                {
                    double Kem_30_pc = pData.Kem_30 / (1 - pData.Pper_em);                                           //Coefficient de pertes (W/K) du groupe d'émission tenant compte de la part de pertes récupérées au niveau Du local.
                    double Theta_s_eff30 = ((0.3 * pData.qv_nom_em * m_RhoSur3600 * m_Ce - Kem_30_pc / 2) * Theta_s_pr + Kem_30_pc * Theta_sair) / (0.3 * pData.qv_nom_em * m_RhoSur3600 * m_Ce + Kem_30_pc / 2);  // (°C) : température de sortie à 30 % du débit nominal.
                    double Phi_em30mod = 0.3 * pData.qv_nom_em * m_RhoSur3600 * m_Ce * (Theta_s_pr - Theta_s_eff30);  // (W) : puissance fournie à 30 % du débit nominal
                    if (Math.Abs(Phi_em100crois) > Math.Abs(Phi_em30mod))
                    {
                        //Calcul par interpolation du débit si la puissance demandée est comprise entre la puissance pour 100 % et 30 % du débit nominal
                        Qeff = (Math.Abs(Phi_em100crois - Phi_em30mod) / Math.Abs(Phi_em100mod - Phi_em30mod) * 0.7 + 0.3) * pData.qv_nom_em;      //  m3/h : débit effectif qui va dépendre de la demande.
                    }
                    else
                    {
                        // Below the 30 % power, the flow is scaled from 30 % in proportion to the
                        // 30 % power. Example: −200 against −1000 gives 0.06 × qv_nom_em.
                        Qeff = Math.Abs(Phi_em100crois / Phi_em30mod) * 0.3 * pData.qv_nom_em;
                    }
                    // The flow never drops below the residual flow. The leaving temperature below
                    // is computed with this clamped flow.
                    Qeff = Math.Max(pData.qv_resid_em, Qeff);
                    this.m_Theta_s_eff = Theta_s_pr - Phi_em100crois / (Qeff * m_RhoSur3600 * m_Ce);               //(°C) : température de sortie qui va dépendre de la demande.
                    // Return-side losses over the other half of the duct use the actual flow Qeff.
                    double Theta_sair_eff = ((Qeff * m_RhoSur3600 * m_Ce - pData.Uvc * (pData.Lvc / 2) / 2) * Theta_s_eff + pData.Uvc * (pData.Lvc / 2) * Theta_i_moy) / (Qeff * m_RhoSur3600 * m_Ce + pData.Uvc * (pData.Lvc / 2) / 2);   //(°C) : température en retour du groupe d'émission.
                    m_Phi_Pertes_r = Qeff * m_RhoSur3600 * m_Ce * (Theta_s_eff - Theta_sair_eff);

                    this.Phi_utile = Phi_em100crois;
                }
                else
                {
                    this.Phi_utile = 0;
                    Qeff = 0;
                }
            }
        }

        public void Run_Consommation_Et_Pertes(double aQeff_dist, double aQnom_dist, double aWcirc_dist, double aWaux_am_dist, double aPhi_pertes_dist_d, double aPhi_pertes_dist_r)
        {
            // The fan draws full power only while cooling; otherwise it draws standby power.
            if (Phi_utile < 0)
            {
                W_aux_vent = pData.P_vcv_mv_em;
            }
            else
            {
                W_aux_vent = pData.P_vcv_veille_em;
            }

            // This is the emitter's share of distribution flow. With zero distribution flow the
            // nominal share is used, which then needs a nonzero aQnom_dist.
            double Part_dist = aQeff_dist == 0 ? pData.qv_nom_em / aQnom_dist : Qeff / aQeff_dist;
            // Recovered heat is the fan energy plus emitter duct losses plus 60 % of this
            // emitter's share of the distribution losses.
            Qth_recup_vc = W_aux_vent + m_Phi_Pertes_d + m_Phi_Pertes_r + m_Part_recup_intg * Part_dist * (aPhi_pertes_dist_d + aPhi_pertes_dist_r);
            if (aQeff_dist == 0)
            {
                W_aux_dis = (pData.qv_nom_em / aQnom_dist) * (aWcirc_dist + aWaux_am_dist);
            }
            else
            {
                W_aux_dis = (Qeff / aQeff_dist) * (aWcirc_dist + aWaux_am_dist);     //Répartition proportionnelle des consommations entre les différents émetteurs associés
            }

        }


        #endregion
    }

}
