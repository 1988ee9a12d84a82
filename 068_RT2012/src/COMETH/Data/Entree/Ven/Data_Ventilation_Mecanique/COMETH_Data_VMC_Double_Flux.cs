using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Extensions;

namespace COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique
{
    /// <summary>
    /// Dual-flow mechanical ventilation input data. It has the same exchanger, by-pass, well and
    /// fan fields as the DAC unit, but no regulation or heat pump section.
    /// </summary>
    public class COMETH_Data_VMC_Double_Flux
        : COMETH_Data_Ventilation_Mecanique, NORBEMEX_VMC_Double_Flux, NORBEMEX_Data_Ventilation_Mecanique
    {
        #region Echangeur_Thermo

        public double Epsilon { get; set; }

        public double UA { get; set; }

        public RT_Type_Echangeur_Ventilation Type_Echangeur { get; set; }

        public RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; set; }
        #endregion
        #region By_Pass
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
        #region Puits Climatique

        /// <summary>
        /// Identifiers of the linked earth-air well and hydraulic well.
        /// </summary>
        public int Id_Puits_Climatique { get; set; }
        #endregion
        #region PAPH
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
        #endregion
        #region Humidification
        /// <summary>
        /// Type d'humidification en période d'été retenu pour la centrale de traitement d'air
        /// </summary>
        public E_Type_Humidification_Ete Type_Humidification_Ete { get; set; }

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

        #region Hacks

        public COMETH_Data_VMC_Double_Flux()
        {
            m_Name = "vmc_double_flux";
        }
        #endregion
    }
}
