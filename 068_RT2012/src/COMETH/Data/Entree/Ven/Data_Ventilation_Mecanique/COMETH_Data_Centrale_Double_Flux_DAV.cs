using System;

using COMETH.Moteur.Ven.Ventilation_Mecanique;
using RT2012.Extensions;


namespace COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique
{
    /// <summary>
    /// Input data for a dual-flow air handling unit of DAV type. It also implements
    /// IData_Ventilation_Mecanique_DAV.
    /// </summary>
    public class COMETH_Data_Centrale_Double_Flux_DAV
        : COMETH_Data_Ventilation_Mecanique, NORBEMEX_Centrale_Double_Flux_DAV, NORBEMEX_Data_Ventilation_Mecanique, IData_Ventilation_Mecanique_DAV
    {
        #region OptPref
        /// <summary>
        /// [°C] Température de l’air neuf supposée faible en entrée des centrales de traitement d’air (CTA)
        /// </summary>
        public double T_ENC { get; set; }

        /// <summary>
        /// Variable utilisée pour déterminer si la température en entrée des centrales de traitement d’air est haute il 
        /// s’agit d’une variable ayant la valeur extérieure de base de laquelle on a retiré le delta de température entre 
        /// l’air extérieur et l’entrée CTA pour passer dans l’échangeur de type V4V [°C]
        /// </summary>
        public double T_ext_T_AN { get; set; }

        /// <summary>
        /// [°C] Température extérieure de base.
        /// </summary>
        public double T_extref { get; set; }
        #endregion
        #region Humidification
        public E_Type_Humidification Type_Humidification { get; set; }

        /// <summary>
        /// Type d'humidification en période d'été retenu pour la centrale de traitement d'air
        /// </summary>
        public E_Type_Humidification_Ete Type_Humidification_Ete { get; set; }

        /// <summary>
        /// [°C] Température de consigne de l’air en entrée de l’humidificateur
        /// nécessaire pour la consigne « Option Pref » sans dimensionnement d’humidificateur de type prédéfini.
        /// </summary>
        public double T_cons_prechaud { get; set; }

        /// <summary>
        /// [°C] Température d’air extérieur à laquelle on prévoit que 
        /// l’humidificateur fonctionne quand la température de consigne de
        /// l’air en entrée de l’humidificateur est atteinte nécessaire pour la consigne
        /// « Option Pref » sans dimensionnement d’humidificateur de type prédéfini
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
        #endregion
        #region Ventilateurs
        /// <summary>
        /// [m3/h] Débit maximum en période d’occupation en condition nominale convertie dans les conditions du soufflage de 
        /// l’air neuf de la centrale de traitement d’air (CTA)
        /// </summary>
        public double Q_souf_cond_max_occ { get; set; }

        /// <summary>
        /// [m3/h] Débit maximum en période d’inoccupation en condition nominale convertie dans les conditions du soufflage de 
        /// l’air neuf de la centrale de traitement d’air (CTA)
        /// </summary>
        public double Q_souf_cond_max_inocc { get; set; }
        /// <summary>
        /// Type de ventilation ou programmation retenus pour l'ensemble des ventilateurs de la CTA
        /// en phase nominale
        /// </summary>
        public E_Type_Ventilateur_DAV Type_Ventilateur { get; set; }

        /// <summary>
        /// [kJ/m^3] Part horaire des débits sur la consommation des ventilateurs de soufflage en période d'occupation
        /// </summary>
        public double Pvent_souf_occ { get; set; }
        /// <summary>
        /// [kJ/m^3] Part horaire des débits sur la consommation des ventilateurs de soufflage en période d'inoccupation
        /// </summary>
        public double Pvent_souf_inocc { get; set; }

        /// <summary>
        /// [kJ/m^3] Part horaire des débits sur la consommation des ventilateurs de reprise en période d'occupation
        /// </summary>
        public double Pvent_rep_occ { get; set; }
        /// <summary>
        /// [kJ/m^3] Part horaire des débits sur la consommation des ventilateurs de reprise en période d'inoccupation
        /// </summary>
        public double Pvent_rep_inocc { get; set; }

        #endregion
        #region PAC
        /// <summary>
        /// Identifiant de l’équation tabulée de la puissance électrique des 
        /// compresseurs + moto-ventilateur de l’évaporateur d’une pompe 
        /// à chaleur régulée à l’extérieur pour le refroidissement de type 
        /// « calcul détaillé ».
        /// </summary>
        public int Id_Et { get; set; }
        #endregion

        #region Hacks

        public COMETH_Data_Centrale_Double_Flux_DAV()
        {
            m_Name = "centrale_double_flux_dav";
        }

        #endregion
    }
}
