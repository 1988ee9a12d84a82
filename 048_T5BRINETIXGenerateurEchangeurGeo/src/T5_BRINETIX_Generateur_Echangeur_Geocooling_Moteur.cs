namespace T5_BRINETIX_Generateur_Echangeur_Geocooling
{
    #region namespaces
    using System;
    using System.Linq;
    using RT2012.Extensions;
    using System.ComponentModel.Composition;
    #endregion

    #region générateur
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "T5_BRINETIX_Generateur_Echangeur_Geocooling.T5_BRINETIX_Generateur_Echangeur_Geocooling_Data")]
    class T5_BRINETIX_Generateur_Echangeur_Geocooling : Moteur_Object_Base, IMoteur_Generateur_Extension, IMoteur_Service_Refroidissement, IMoteur_Generateur_Thermodynamique
    {
        #region Constantes
        /// <summary>
        /// température de consigne ou de référence en refroidissement, exprimée en °C
        /// </summary>
        private const double m_Theta_vc_ref_fr = 26.0; // guide RE2020: la consigne appliquée par le système EMIT
        #endregion Constantes

        #region Variables diverses
        /// <summary>
        /// Capacité thermique massique de l'eau = 4190 J/kg/K
        /// </summary>
        private double m_Ce = 4190.0; // guide RE2020: 4190.0
        /// <summary>
        /// Volumetric flow in m3/h times this factor gives mass flow in kg/s, for example 3.6 m3/h
        /// gives 1.006 kg/s.
        /// </summary>
        private const double m_RhoSur3600 = 1006.0 / 3600.0; //RhoW/3600, rhow = 1006 kg/m3
        private double m_Theta_r_amont; //Température retour côté source
        private double m_Theta_d_amont;
        private double m_qv_amont; //débit possible côté source
        private double m_Theta_d_aval_pc; //Température départ côté distribution
        private double m_Theta_r_aval; //Température retour côté distribution
        private double m_qv_aval; // débit possible côté distribution
        private double m_P_froid_tot;
        #endregion Variables diverses

        #region accesseurs
        /// <summary>
        /// Accesseur typé pour constance (renvoi de double), appelable uniquement après un calcul mensuel (e.g. contrôles de cohérence dans le moteur principal)
        /// </summary>
        public double Phi_Vc_Gen
        {
            // Phi_vc always returns 0, so this accessor does too.
            get
            {
                return Phi_vc;
            }
        }
        #endregion accesseurs

        #region Constructeur
        /// <summary>
        /// Constructeur du Moteur pour le module thermique combinatoire.
        /// Initialisation des données et paramètres définis pour l'ensemble des moteurs.
        /// </summary>
        public T5_BRINETIX_Generateur_Echangeur_Geocooling()
        {
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        ~T5_BRINETIX_Generateur_Echangeur_Geocooling()
        {
            Q_Cef_Fr = null;
        }
        #endregion Constructeur

        #region Données disponibles uniquement au niveau du calcul moteur
        /// <summary>
        /// Classe de données du générateur T5_BRINETIX_Generateur_Echangeur_Geocooling, obtenue par un cast dynamique
        /// => passage d'un "objet" au type attendu "T5_BRINETIX_Generateur_Echangeur_Geocooling_Data"
        /// </summary> 
        private T5_BRINETIX_Generateur_Echangeur_Geocooling_Data pData { get { return Data as T5_BRINETIX_Generateur_Echangeur_Geocooling_Data; } }

        /// <summary>
        /// Puissance forunie par le générateur
        /// </summary>
        public double Q_fou { get; private set; }
        public double Eta_eff { get; private set; }
        #endregion Données disponibles au niveau du calcul moteur

        #region Interface IMoteur_Generateur_Initial

        #region Data
        public NORBEMEX_Data_Generateur Data { get; set; }
        #endregion Data
        #region Theta_amb 
        public double Theta_amb { get; set; }
        #endregion Theta_amb

        #region Source_Amont 
        public IMoteur_Source_Amont Source_Amont { get; set; }
        #endregion Source_Amont

        #region Theta_amont 
        public double Theta_amont { get; set; }
        #endregion Theta_amont

        #region Waux_Pro 
        public double Waux_Am { get; set; }
        #endregion Waux_Pro
        #endregion Interface IMoteur_Generateur_Initial

        #region Interface IMoteur_Fonction_Rejet

        #region Id_En_Gen 
        public RT_Types_Energies Id_En_Gen
        {
            get { return RT_Types_Energies.Electricite; }
        }
        #endregion Id_En_Gen
        #region Phi_Rejet 
        public double Phi_Rejet { get; set; }
        #endregion Phi_Rejet
        #endregion Interface IMoteur_Fonction_Rejet

        #region Interface IMoteur_Generateur

        #region Id_Fou_Gen
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return pData.Id_Fou_Gen; }
        }
        #endregion Id_Fou_Gen
        #region Qrest 
        public double Qrest { get; private set; }
        #endregion Qrest
        #region Waux_Pro 
        public double Waux_Pro { get; private set; }
        #endregion Waux_Pro
        #region Pmax
        public double Pmax { get; private set; }
        #endregion Pmax
        #region Q_cons  
        /// <summary>
        /// Accesseur en double : conserve le caractère "générique" de l'interface IMoteur_Generateur.
        /// </summary>
        public double Q_cons { get { return 0; } }
        #endregion Q_cons
        #region Taux_Charge 
        public double Taux_Charge { get; private set; }
        #endregion Taux_Charge
        #region Phi_vc 
        public double Phi_vc { get { return 0.0; } }
        #endregion Phi_vc
        #region Qprelec 
        public double Qprelec { get { return 0.0; } }
        #endregion Qprelec
        #endregion Interface IMoteur_Generateur

        #region Interface IMoteur_Generateur_Thermodynamique

        #region Q_Cef_Fr 
        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }
        #endregion Q_Cef_Fr
        #endregion Interface IMoteur_Generateur_Thermodynamique

        #region Interface IMoteur_Service_Refroidissement
        #region Etat de refroidissement
        public int Id_Refroidi { get; set; }

        #region Pn_Gen_Fr 
        public double Pn_Gen_Fr { get; private set; }
        #endregion Pn_Gen_Fr
        #endregion Etat de refroidissement

        #endregion Interface IMoteur_Service_Refroidissement

        #region Methodes

        #region Initialisation des paramètres
        /// <summary>
        /// Méthode servant à charger les paramètres du GUI dans le moteur.
        /// Déclaration des paramètres nécessaires internes au moteur (performances nominales etc.)
        /// la vérification des paramètres sera réalisée à partir de RT_Ctrl
        /// </summary>
        public void Initialise()
        {
            m_Id = pData.Index;
            m_Name = pData.Name;

            // Guards against enum values read from XML that fall outside the two supported modes.
            if ((pData.Type_Association != E_Type_Association.Alterne) && (pData.Type_Association != E_Type_Association.Base_Complement))
            {
                throw new Exception("T5_Gen_Echangeur_Geocooling: le paramètre Type_Association ne peut être saisi qu'aux valeurs " +
                    "0 (Base + complément) ou 1 (Alterné). Corriger la saisie.");
            }
            m_qv_aval = pData.qv_nom_aval;
            m_qv_amont = pData.qv_nom_amont;

            // With these fixed returns, 10 °C on the source side and 20 °C on the distribution
            // side, a rated cooling power can be computed before any hourly temperature is known.
            m_Theta_r_amont = 10.0; //TMP car non spécifié. utilisé pour calculer m_Theta_d_aval_pc
            m_Theta_r_aval = 20.0; // TMP car non spécifié mais besoin d'une valeur pour calculer m_Theta_d_aval_pc. 
            // Cf. theta_ev_nom de T5_BRINETIX_GEN_PAC_Elec_Thermodynamique.cs

            double NTUul = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Math.Min(m_qv_aval, m_qv_amont));
            // Capacity-rate ratio in the range (0, 1]; when it equals exactly 1, the counterflow
            // formula divides 0 by 0, so the limiting form is used instead.
            double Z = Math.Min(m_qv_amont, m_qv_aval) / Math.Max(m_qv_amont, m_qv_aval);
            double ec_ul;
            if (Z == 1)
            {
                ec_ul = NTUul / (NTUul + 1);
            }
            else
            {
                // Counterflow effectiveness. Example: NTU 1 and Z 0.5 give (1 - e^-0.5) / (1 - 0.5
                // e^-0.5), which is about 0.565.
                ec_ul = (1 - Math.Exp(-1 * NTUul * (1 - Z))) / (1 - Z * Math.Exp(-1 * NTUul * (1 - Z)));
            }
            // The supply temperature moves toward the source return by the effectiveness times the
            // flow ratio. Example: eff 0.5 with equal flows gives 20 + 0.5 × (10 - 20) = 15 °C.
            m_Theta_d_aval_pc = m_Theta_r_aval + ec_ul * Math.Min(m_qv_amont, m_qv_aval) * (m_Theta_r_amont - m_Theta_r_aval) / m_qv_aval;

            // Rated cooling power, clamped at zero so that a warmer supply temperature never
            // reports a negative capacity.
            Pn_Gen_Fr = Math.Max(0.0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));
        }
        #endregion Initialisation des paramètres

        #region Termine
        /// <summary>
        /// Méthode permettant de traiter les évènements de fin de calcul
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Termine(object sender, EventArgs e)
        { }
        #endregion Termine

        #region Init_OnNewHour()
        /// <summary>
        /// Méthode permettant de réinitialiser les valeurs horaires.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            // Every hourly output is reset so that values from the previous hour can never leak
            // into an hour in which Run_Fr is not called.
            Q_fou = 0.0;
            Qrest = 0.0;
            Waux_Pro = 0.0;
            Eta_eff = 0.0;
            Taux_Charge = 0.0;
            Waux_Am = 0.0;
            Q_Cef_Fr.Clear();
        }
        #endregion Init_OnNewHour()

        #region méthode on_off
        /// <summary>
        /// Méthode déterminant si la PAC geocooling doit fonctionner en refroidissement ou non.
        /// </summary>
        /// <returns></returns>
        private bool On_Off(double aTheta_aval)
        {
            // This overwrites the reference temperatures set in Initialise; Run_Fr depends on
            // these values being updated before it recomputes the exchange.
            m_Theta_r_aval = aTheta_aval + pData.Delta_Theta_aval / 2;
            m_Theta_r_amont = Theta_amont - pData.Delta_Theta_amont / 2;

            // on résonne sur le géooling, d'où les températures de retour pour on - off du geocooling
            if (m_Theta_r_amont < pData.Theta_r_source_lim && m_Theta_r_aval > m_Theta_r_amont)
            {
                return true;
            }
            return false;
        }
        #endregion méthode on_off

        #region MAJ des attributs
        /// <summary>
        /// Méthode permettant de mettre à jour les variables liées au rejet, à la consommation et au foisonnement de puissances (variables génériques).
        /// </summary>
        private void Calcul_Sorties_Off(double aQreq)
        {
            Pmax = 0.0;
            Taux_Charge = 0.0;
            Q_fou = 0.0;
            Phi_Rejet = 0.0;
            // When the unit is off, the whole request is passed on unmet to the other cold
            // generators.
            Qrest = aQreq;
            Waux_Pro = 0.0;
            Id_Refroidi = 0; // geocooling désactivé
            Eta_eff = 0.0;
        }

        #endregion

        #region méthode Run_Fr
        /// <summary>
        /// Méthode permettant de renvoyé la puissance secondaire fournie par la PAC geocooling.
        /// </summary>
        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // On_Off must run first, because it sets the return temperatures used below. A zero or
            // negative demand leaves the unit off.
            if (On_Off(aTheta_aval) && aQreq > 0.0)
            {
                // The flow is the amount needed to carry the load across the nominal spread,
                // capped at the nominal flow. If Delta_Theta_aval is 0, this divides by zero.
                m_qv_aval = Math.Min(pData.qv_nom_aval, aQreq / (m_RhoSur3600 * m_Ce * pData.Delta_Theta_aval));
                m_qv_amont = pData.qv_nom_amont;

                double NTUul = pData.UA_geo_nom / (m_RhoSur3600 * m_Ce * Math.Min(m_qv_aval, m_qv_amont));
                double Z = Math.Min(m_qv_amont, m_qv_aval) / Math.Max(m_qv_amont, m_qv_aval);
                double ec_ul;
                if (Z == 1)
                {
                    ec_ul = NTUul / (NTUul + 1);
                }
                else
                {
                    ec_ul = (1 - Math.Exp(-1 * NTUul * (1 - Z))) / (1 - Z * Math.Exp(-1 * NTUul * (1 - Z)));
                }
                m_Theta_d_aval_pc = m_Theta_r_aval + ec_ul * Math.Min(m_qv_amont, m_qv_aval) * (m_Theta_r_amont - m_Theta_r_aval) / m_qv_aval;

                Pmax = Math.Max(0.0, m_qv_aval * m_RhoSur3600 * m_Ce * (m_Theta_r_aval - m_Theta_d_aval_pc));

                // In alternating mode, geocooling runs only if it can cover the full demand. In
                // base-plus-complement mode, it runs at partial capacity and leaves the remainder
                // to the other generators.
                if ((pData.Type_Association == E_Type_Association.Alterne && aQreq <= Pmax) || pData.Type_Association == E_Type_Association.Base_Complement)
                // type d'association géoomling + froid auxiliaire défini par l'utilisateur
                {
                    Waux_Pro = (m_qv_aval / pData.qv_nom_aval) * (pData.Pcprim_nom); // fonction linéaire du débit aval

                    //ratios de puissances
                    Taux_Charge = Math.Min(1, Math.Abs(aQreq / Pmax));

                    //écritures des sorties de la classe
                    Q_fou = Math.Min(aQreq, Pmax);
                    // All the cooling delivered is counted as heat rejected to the ground source.
                    Phi_Rejet = Q_fou;
                    Qrest = aQreq - Q_fou;
                    Id_Refroidi = 1; // geocooling activé
                }
                else // fonctionnement Alterné avec aQreq > Pmax
                {
                    Calcul_Sorties_Off(aQreq);
                }
            }
            else
            {
                Calcul_Sorties_Off(aQreq);
            }

            return Q_fou;
        }

        #endregion méthode Run_Fr
        #endregion Méthodes
    }
        #endregion générateur

    #region Enum Type_Association
    public enum E_Type_Association
    {
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Fonctionnement à base geocooling et complément par générateur de froid")]
        Base_Complement = 0,
        [RentaRo.RentaRo_EnumAttribute("Fonctionnement alterné geocooling/générateur de froid selon besoin.")]
        [System.Xml.Serialization.XmlEnum("1")]
        Alterne = 1,
    }
    #endregion Enum Type_Association

}
