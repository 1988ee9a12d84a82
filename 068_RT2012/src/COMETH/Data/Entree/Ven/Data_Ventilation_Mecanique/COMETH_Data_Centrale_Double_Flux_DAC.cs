using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Extensions;

namespace COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique
{
    /// <summary>
    /// Input data for a dual-flow air handling unit of DAC type. It adds the heat exchanger,
    /// by-pass, humidification, heat pump and earth-air or hydraulic well links to the shared
    /// mechanical ventilation base.
    /// </summary>
    public class COMETH_Data_Centrale_Double_Flux_DAC
        : COMETH_Data_Ventilation_Mecanique, NORBEMEX_Centrale_Double_Flux_DAC, NORBEMEX_Data_Ventilation_Mecanique
    {
        #region Echangeur_Thermo

        /// <summary>
        /// Heat exchanger efficiency. UA gives the exchanger characteristic as a coefficient
        /// instead.
        /// </summary>
        public double Epsilon { get; set; }

        public double UA { get; set; }

        /// <summary>
        /// Together with Type_Echangeur_Detaille, this selects which exchanger description the
        /// engine uses.
        /// </summary>
        public RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }

        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }

        public double T_sec_h_rep_LIM { get; set; }
        #endregion
        #region By_Pass
        /// <summary>
        /// The four by-pass setpoint temperatures below belong with this flag.
        /// </summary>
        public bool Is_ByPass { get; set; }

        /// <summary>
        /// [°C] Température de consigne du by-pass en période d'hiver  
        /// </summary>
        public double T_ext_bp_hiver { get; set; }
        /// <summary>
        /// [°C] Température de consigne intérieure du by-pass en période d'hiver  
        /// </summary>
        public double T_int_bp_hiver { get; set; }

        /// <summary>
        /// [°C] Température de consigne du by-pass en période d'été  
        /// </summary>
        public double T_ext_bp_ete { get; set; }
        /// <summary>
        /// [°C] Température de consigne intérieure du by-pass en période d'été  
        /// </summary>
        public double T_int_bp_ete { get; set; }

        #endregion

        #region Ventilateurs
        /// <summary>
        /// Part horaire des débits sur la consommation des ventilateurs de reprise en période d'occupation
        /// </summary>
        public double Pventocc_rep { get; set; }
        /// <summary>
        /// Part horaire des débits sur la consommation des ventilateurs de reprise en période d'inoccupation
        /// </summary>
        public double Pventinocc_rep { get; set; }
        /// <summary>
        /// Part horaire des débits sur la consommation des ventilateurs de soufflage en période d'occupation
        /// </summary>
        public double Pventocc_souf { get; set; }
        /// <summary>
        /// Part horaire des débits sur la consommation des ventilateurs de soufflage en période d'inoccupation
        /// </summary>
        public double Pventinocc_souf { get; set; }


        /// <summary>
        /// [W] Puissance électrique de l’échangeur thermodynamique
        /// </summary>
        public double P_elec_ech { get; set; }
        #endregion
        #region Régulation
        /// <summary>
        /// The remaining temperature settings are grouped with this unit type and regulation mode.
        /// </summary>
        public E_Type_CTA_DAC Type_CTA_DAC { get; set; }

        public E_Type_Regulation Type_Regulation { get; set; }

        public double T_aux_AN { get; set; }

        public double T_ENC { get; set; }

        public double T_ENF { get; set; }
        #endregion
        #region Humidification

        public E_Type_Humidification Type_Humidification { get; set; }

        /// <summary>
        /// Type d'humidification en période d'été retenu pour la centrale de traitement d'air
        /// </summary>
        public E_Type_Humidification_Ete Type_Humidification_Ete { get; set; }

        /// <summary>
        /// [°C] Température de consigne de l’air en entrée de l’humidificateur 
        /// de type prédéfini sans dimensionnement.
        /// </summary>
        public double T_cons_prechaud { get; set; }

        /// <summary>
        /// [°C] Température d’air extérieur à laquelle on prévoit que l’humidificateur 
        /// fonctionne quand la température de consigne de l’air en entrée de l’humidificateur est atteinte
        /// </summary>
        public double T_cons_prefroid { get; set; }

        /// <summary>
        /// Valeur de la température extérieure à laquelle on dimensionne
        /// l’humidificateur à fonctionnement intermittent en période
        /// d’été
        /// </summary>
        public double Theta_dim_fr { get; set; }

        /// <summary>
        /// Teneur en eau de consigne en période d’été en g/kg d’air sec
        /// </summary>
        public double W_cons { get; set; }

        /// <summary>
        /// Température extérieure de base des diagrammes de dimensionnement 
        /// d’humidificateurs de types déterminés selon les données de projet
        /// </summary>
        public double Theta_i_base { get; set; }

        /// <summary>
        /// Delta température extérieure entre la température de base et la première courbe 
        /// de dimensionnement d’humidificateurs de types déterminés selon les données de projet
        /// </summary>
        public double Delta_Theta_i_1 { get; set; }

        /// <summary>
        /// Delta température extérieure entre la première courbe 
        /// et la seconde courbe de dimensionnement d’humidificateurs de types déterminés 
        /// </summary>
        public double Delta_Theta_i_2 { get; set; }

        /// <summary>
        /// Rendement de l’humidificateur 
        /// de type déterminé selon les données de projet lorsqu’il fonctionne en période d’été.
        /// </summary>
        public double Rendement_Humidificateur_Ete { get; set; }
        #endregion

        #region PAC

        /// <summary>
        /// Paired with T_cons_prechaud and T_cons_prefroid in the humidification section.
        /// </summary>
        public double T_ex_prechaud { get; set; }

        public double T_ex_prefroid { get; set; }

        #endregion
        #region Puits Climatique DAC

        /// <summary>
        /// ID PuitsClimatique dans cas DAC
        /// </summary>
        public int Id_Puits_Climatique { get; set; }

        #endregion
        #region PAPH
        /// <summary>
        /// ID PuitsHydraulique dans le cas DAC
        /// </summary>
        public int Id_Puits_Hydraulique { get; set; }

        /// <summary>
        /// [-] Détail de l’échangeur PH
        /// </summary>
        public RT_Detail_Echangeur_PH Detail_Echangeur_PH { get; set; }

        /// <summary>
        /// Efficacité thermique de l’échangeur thermique de la PAPH
        /// </summary>
        public double Efficacite_PH { get; set; }

        /// <summary>
        /// [W/K] Coefficient UA de l’échangeur de chaleur de la PAPH
        /// </summary>
        public double UA_echPH { get; set; }

        /// <summary>
        /// Identifiant de l’équation tabulée en cas de PAPH de type « calcul
        /// détaillé »
        /// </summary>
        public int Id_Et { get; set; }
        #endregion

        #region Hacks

        /// <summary>
        /// Only the name is set here. All numeric inputs start at zero and enum inputs start at
        /// their default member until they are assigned.
        /// </summary>
        public COMETH_Data_Centrale_Double_Flux_DAC()
        {
            m_Name = "centrale_double_flux_dac";
        }

        #endregion
    }
}
