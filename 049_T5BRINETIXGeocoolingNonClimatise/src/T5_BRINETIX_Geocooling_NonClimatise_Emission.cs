using System;
using System.Linq;
using System.ComponentModel.Composition;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions;


namespace T5_BRINETIX_Geocooling_NonClimatise
{
    /// <summary>
    /// Classe d'implémentation de l'extension "T5_BRINETIX_Geocooling_NonClimatise_Emission"
    /// </summary>
    [ExportMetadata("DataType", "T5_BRINETIX_Geocooling_NonClimatise.T5_BRINETIX_Geocooling_NonClimatise_Emission_Data")]
    [Export(typeof(IMoteur_Emission_Rafraichissement_Direct_Extension))]
    public class T5_BRINETIX_Geocooling_NonClimatise_Emission : IMoteur_Emission_Rafraichissement_Direct_Extension
    {
        #region Variables membres

        /// <summary>
        /// This is water density (1000 kg/m3) divided by 3600 s/h. It turns a flow in m3/h into
        /// kg/s, so qv * m_RhoSur3600 * m_Ce is the capacity rate in W/K.
        /// </summary>
        private const double m_RhoSur3600 = 0.2777777777777778;
        /// <summary>
        /// This is the share of distribution-loop losses counted as recovered by this emitter,
        /// prorated by its share of the flow.
        /// </summary>
        private const double m_Part_recup_intg = 0.6;

        /// <summary>
        /// This is written only by Run_Emission when there is a cooling demand, and read through
        /// Theta_s_eff.
        /// </summary>
        public double m_Theta_s_eff;

        // Pertes de distribution en sortie d'émetteur	(W)
        private double m_Phi_Pertes_d;

        // Pertes de récupération en sortie d'émetteur	(W)
        private double m_Phi_Pertes_r;

        // Chaleur spécifique de l’eau
        private double m_Ce = 4190; //J/kg K

        // Pem Conv
        private double[] m_List_Pem_conv_fr = new double[] { 0.95, 0.8, 0.5, 0.35, 0.2 };
        #endregion

        #region Constructeur

        /// <summary>
        /// Constructeur de classe
        /// </summary>
        public T5_BRINETIX_Geocooling_NonClimatise_Emission()
		{}

		/// <summary>
        /// Destructeur
		/// </summary>
		~T5_BRINETIX_Geocooling_NonClimatise_Emission()
		{}
		#endregion

        #region Propriétés

        /// <summary>
        /// Encapsulation des données membres de la classe
        /// </summary>
        private T5_BRINETIX_Geocooling_NonClimatise_Emission_Data pData
        {
            // This is null when Data is set to another data type, and every calculation then fails
            // on access.
            get { return this.Data as T5_BRINETIX_Geocooling_NonClimatise_Emission_Data; }
        }

        #endregion

        #region Implémentation de l'interface IMoteurExtension

        /// <summary>
        /// Implémentation interface IMoteurExtension, accesseur
        /// définissant la variable de données
        /// </summary>
        public NORBEMEX_Data_Emission_Rafraichissement_Direct Data { get; set; }

        /// <summary>
        ///  Implémentation Interface IMoteur_Extension, Accesseur
        ///  définissant l'index de l'extension
        /// </summary>
        public Int32 Index
        {
            // This throws if Data has not been assigned.
            get { return Data.Index; }
        }

        #endregion

        #region Implémentation interface IMoteurT5 Emission Rafraichissement Direct

        /// <summary>
        /// This gives the convective share from the emitter type, or the user value when the type
        /// is Pem_personnalise. Run_Emission uses this property for the inlet temperature.
        /// </summary>
        private double m_Pem_Conv
        {
            get
            {
                if (this.pData.Typologie_Emetteur_Froid == T5_BRINETIX_Geocooling_NonClimatise_Emission_Data.E_Typologie_Emetteur_Fr.Pem_personnalise)
                {
                    return this.pData.Pem_conv;
                }

                // The enum value is used as a 1-based index into m_List_Pem_conv_fr, so only
                // values 1 to 5 are valid here. Any other non-custom value throws
                // IndexOutOfRangeException.
                return m_List_Pem_conv_fr[(Int32)this.pData.Typologie_Emetteur_Froid - 1];
            }
        }

        /// <summary>
        ///  Implémentation Interface IMoteur_Emission_Rafraichissement_Direct, Accesseurs
        /// </summary>
        public double Theta_sd{ get; set; }

        public Int32 I_occ{ get; set; }

        public Int32 IRelance{ get; set; }

        public double Theta_Cons_Fr { get; set; }

        public Int32 Aut_ch_eff{ get; set; }

        public double Theta_i_moy{ get; set; }

        public double Theta_rm_moy{ get; set; }

        public double W_int_fin{ get; set; }

        public double Theta_ext{ get; set; }

        public double W_ext{ get; set; }

        public double Phi_crois{ get; set; }

        public double Theta_Cons{ get; set; }

        public Boolean Is_On{ get; set; }
        
        public double Phi_utile{ get; set; }

        public double W_aux_dis{ get; set; }
        
        public double W_aux_vent{ get; set; }
        
        public double Qth_recup_vc{ get; set; }
        
        public double Qeff{ get; set; }
        
        public Double Theta_s_eff{ get { return this.m_Theta_s_eff; } }

        public double Theta_d_dist { get; set; }

        /// <summary>
        /// Initialisation moteur rayonnant T5
        /// </summary>
        public void Initialise()
        {}

        /// <summary>
        /// Fin moteur rayonnant T5.
        /// </summary>
        /// <paramname="sender">Le Simulator</param>
        /// <paramname="e">null</param>
        public void Termine(Object sender, EventArgs e)
        {}

        /// <summary>
        /// New Hour
        /// </summary>
        /// <paramname="sender">Le Simulator</param>
        /// <paramname="e">null</param>
        public void Init_OnNewHour(Object sender, EventArgs e)
        {
            // Consommation systeme
            this.Phi_utile = 0;

            // Qth Etendue
            this.Qeff = 0;

            // Pertes distribution
            this.m_Phi_Pertes_d = 0;

            // Pertes recupérées
            this.m_Phi_Pertes_r = 0;

        }

        /// <summary>
        /// Est Active ?
        /// </summary>
        /// <paramname="aIRelance">IRelance finale</param>
        /// <returns>Rospension</returns>
        public Boolean Est_Active(bool aIsClimatise, Boolean aIRelance)
        {
            // Only non-air-conditioned zones are accepted. Any call for an air-conditioned group
            // aborts the simulation.
            if (aIsClimatise)
            {
                throw new Exception("T5_BRINETIX_Geocooling_NonClimatise: l'extension Titre V ne peut pas être utilisée dans un groupe de catégorie CE2 ou CE1 climatisé. Recourir à l'extension dédiée aux groupes climatisés (T5_BRINETIX_Echangeur_Geoooling).");
            }
            else
            {
                // Activity depends only on Is_On; aIRelance is ignored.
                return this.Is_On;
            }
        }

        /// <summary>
        /// Calcul de la température de consigne
        /// </summary>
        public void Calcul_Temp_Cons()
        {
            // The setpoint is always the cooling setpoint, with no relaunch or occupancy
            // adjustment.
            this.Theta_Cons = this.Theta_Cons_Fr;
        }

        /// <summary>
        /// Calcul de l'émission
        /// </summary>
        public void Run_Emission()
        {
            if (this.Is_On)
            {
                // Calcul de la température de "l'eau libre dans les tuyauteries - sonde" en sortie de l'émetteur lorsque les pertes sont nulles
                Double Theta_s_eq = ((this.pData.qv_nom_em * m_RhoSur3600 * m_Ce - this.pData.Uvc * (this.pData.Lvc / 2) / 2) * this.Theta_d_dist + this.pData.Uvc * (this.pData.Lvc / 2) * this.Theta_i_moy)
                                                                    / (this.pData.qv_nom_em * m_RhoSur3600 * m_Ce + this.pData.Uvc * (this.pData.Lvc / 2) / 2);

                // Calcul des pertes de distribution
                this.m_Phi_Pertes_d = this.pData.qv_nom_em * m_RhoSur3600 * m_Ce * (this.Theta_d_dist - Theta_s_eq);

                // Calcul de la température de "l'eau libre dans les tuyauteries - sonde" en entrée d'émmetteur
                Double Theta_e_eq = this.m_Pem_Conv * this.Theta_i_moy + (1 - this.m_Pem_Conv) * this.Theta_rm_moy;

                // Calcul de la température de "l'eau libre dans les tuyauteries" en sortie d'échangeur échangeur, puissance récupérée disponible à l'échange
                Double Kem_10 = this.pData.Kem_100 / (1 - this.pData.Pper_em);
                // This is the outlet temperature of an exchanger with coefficient Kem_10 and a
                // fixed inlet, using the mean of inlet and outlet in the exchange term. It needs
                // (1 - Pper_em) to be nonzero for Kem_10.
                Double Theta_s_float = ((this.pData.qv_nom_em * m_RhoSur3600 * m_Ce - Kem_10 / 2) * Theta_s_eq + Kem_10 * Theta_e_eq) / (this.pData.qv_nom_em * m_RhoSur3600 * m_Ce + Kem_10 / 2);
                // Phi_Eq is the emitter power at nominal flow, net of the Pper_em share. Cooling
                // is negative, so it is below zero whenever Theta_s_float exceeds Theta_s_eq.
                Double Phi_Eq = (1 - this.pData.Pper_em) * this.pData.qv_nom_em * m_RhoSur3600 * m_Ce * (Theta_s_eq - Theta_s_float);

                // Calcul du taux de charge nécessaire
                Double Phi_aux = Math.Max(Phi_Eq, this.Phi_crois);

                // Selection du débit
                if (Phi_aux < 0)
                {
                    // Calcul de la température de "l'eau libre dans les tuyauteries" en sortie d'émetteur correspondant à un débit de 30 %
                    Double Kem_3 = this.pData.Kem_30 / (1 - this.pData.Pper_em);
                    // This repeats the same balance with Kem_30 at 30 % of nominal flow, giving
                    // the second point of the flow/power curve.
                    Double Theta_s_float_30 = ((0.3 * this.pData.qv_nom_em * m_RhoSur3600 * m_Ce - Kem_3 / 2) * Theta_s_eq + Kem_3 * Theta_e_eq) / (0.3 * this.pData.qv_nom_em * m_RhoSur3600 * m_Ce + Kem_3 / 2);
                    Double Phi_aux_30 = 0.3 * this.pData.qv_nom_em * m_RhoSur3600 * m_Ce * (Theta_s_eq - Theta_s_float_30);

                    if (Math.Abs(Phi_aux) > Math.Abs(Phi_aux_30))
                    {
                        // Above the 30 % flow point, flow is interpolated linearly between 30 %
                        // and 100 % of qv_nom_em. This assumes Phi_Eq differs from Phi_aux_30,
                        // otherwise the divisor is zero.
                        this.Qeff = (Math.Abs(Phi_aux - Phi_aux_30) / Math.Abs(Phi_Eq - Phi_aux_30) * 0.7 + 0.3) * this.pData.qv_nom_em;
                    }
                    else
                    {
                        // At or below the 30 % point, flow scales with the power ratio to Phi_aux_30.
                        // For example, Phi_aux = -500 and Phi_aux_30 = -2000 give 0.25 * 0.3 = 7.5 %
                        // of qv_nom_em.
                        this.Qeff = Math.Abs(Phi_aux / Phi_aux_30) * 0.3 * this.pData.qv_nom_em;
                    }

                    // Verification si Qeff < qv_resid_em
                    this.Qeff = Math.Max(this.pData.qv_resid_em, this.Qeff);

                    // Calcul de la température de "l'eau libre dans les tuyauteries" en sortie d'émetteur
                    this.m_Theta_s_eff = Theta_s_eq - Phi_aux / (this.Qeff * m_RhoSur3600 * m_Ce);

                    // Calcul de la température théorique "eau libre dans les tuyauteries" en sortie d'émetteur afin de calculer les pertes
                    Double Theta_s_float_eff = ((this.Qeff * m_RhoSur3600 * m_Ce - this.pData.Uvc * (this.pData.Lvc / 2) / 2) * this.Theta_s_eff + this.pData.Uvc * (this.pData.Lvc / 2) * this.Theta_i_moy)
                                                                         / (this.Qeff * m_RhoSur3600 * m_Ce + this.pData.Uvc * (this.pData.Lvc / 2) / 2);

                    // Calcul des pertes de récupération
                    this.m_Phi_Pertes_r = this.Qeff * m_RhoSur3600 * m_Ce * (this.Theta_s_eff - Theta_s_float_eff);

                    // Calcul Puissance émise utile - eau froide
                    this.Phi_utile = Phi_aux;
                }
                else
                {
                    // Pas de puissance utile nécessaire
                    this.Phi_utile = 0;
                    // The cooling demand is not negative, so no flow is assigned. m_Theta_s_eff
                    // keeps its previous value.
                    this.Qeff = 0;
                }
            }
        }

        /// <summary>
        /// Mise à jour des consommations et calcul des pertes
        /// </summary>
        /// <param name="aQeff_dist"></param>
        /// <param name="aQnom_dist"></param>
        /// <param name="aWcirc_dist"></param>
        /// <param name="aWaux_am_dist"></param>
        /// <param name="aPhi_pertes_dist_d"></param>
        /// <param name="aPhi_pertes_dist_r"></param>
        public void Run_Consommation_Et_Pertes(Double aQeff_dist, Double aQnom_dist, Double aWcirc_dist, Double aWaux_am_dist, Double aPhi_pertes_dist_d, Double aPhi_pertes_dist_r)
        {
            // Récupération des pertes de ventilation
            if (this.Phi_utile < 0)
            {
                // The fan runs at full power only when cooling is being emitted; otherwise it
                // draws standby power.
                this.W_aux_vent   = this.pData.P_vcv_mv_em;
            }
            else
            {
                this.W_aux_vent   = this.pData.P_vcv_veille_em;
            }

            // Calcul des pertes récupérées par le système
            this.Qth_recup_vc = this.W_aux_vent + this.m_Phi_Pertes_d + this.m_Phi_Pertes_r
                                                               + m_Part_recup_intg * (aQeff_dist == 0 ? this.pData.qv_nom_em / aQnom_dist : this.Qeff / aQeff_dist) * (aPhi_pertes_dist_d + aPhi_pertes_dist_r);

            // Débit nul dans la boucle départ
            if (aQeff_dist == 0)
            {
                // With no flow in the loop, the circulation power is shared by nominal flows
                // instead. This requires aQnom_dist to be nonzero.
                this.W_aux_dis = this.pData.qv_nom_em / aQnom_dist * (aWcirc_dist + aWaux_am_dist);    
            }
            else
            {
                this.W_aux_dis = this.Qeff / aQeff_dist * (aWcirc_dist + aWaux_am_dist);
            }
        }

        #endregion
    }
}
