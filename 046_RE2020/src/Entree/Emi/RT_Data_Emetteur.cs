using System;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using RE2020.Entree.Dis;
using RE2020.Extensions.Enums;
using COMETH.Extensions.Interfaces_Extension.Enums;

namespace RE2020.Entree.Emi
{
    /// <summary>
    /// Input data for one emitter that may serve heating, cooling or both. Is_emetteur_chaud and
    /// Is_emetteur_froid record which; the heating and cooling properties are kept side by side.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Emi.RT_Data_Emetteur")]
    [DataContractAttribute]
    [KnownTypeAttribute(typeof(RT_Data_Emetteur))]
    [XmlRoot("Emetteur")]
    public class RT_Data_Emetteur : RT_Data_Objet_Base
    {
        #region Attributs privés

        /// <summary>
        /// Fonction = Chaud
        /// </summary>
        private RT_Oui_Non _is_emetteur_chaud;

        /// <summary>
        /// Fonction = Froid
        /// </summary>
        private RT_Oui_Non _is_emetteur_froid;

        private RT_Data_Distribution_Groupe_Chaud m_Distribution_Groupe_Chaud;
        private RT_Data_Distribution_Groupe_Froid m_Distribution_Groupe_Froid;
        #endregion

        #region Accesseurs - Mutateurs
        /// <summary>
        /// (CP) Si l'émetteur peut émettre du chaud
        /// </summary>
        [RentaRo_Group("Fonction de l'émetteur")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "L'émetteur peut-il émettre du chaud ?", Value = "0")]
        public RT_Oui_Non Is_emetteur_chaud
        {
            get { return _is_emetteur_chaud; }
            set { _is_emetteur_chaud = value; }
        }
        
        /// <summary>
        /// (CP) Si l'émetteur peut émettre du froid
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "L'émetteur peut-il émettre du froid ?", Value = "0")]
        public RT_Oui_Non Is_emetteur_froid
        { 
            get { return _is_emetteur_froid; }
            set { _is_emetteur_froid = value; }
        }

        /// <summary>
        /// (CP) Pertes au dos de l'émetteur
        /// </summary>
        [RentaRo_Group("Caractéristiques communes aux émetteurs de chaud et de froid")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Pertes au dos de l'émetteur", Value = "0", Min = "0", Max = "1")]
        public double Per_dos { get; set; }

        /// <summary>
        /// (CP) Hauteur de plafond du local où est situé l'émetteur
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Hauteur de plafond du local où est situé l'émetteur", Value = "0")]
        public E_Carac_Haut_Plafond Carac_Haut_Plafond { get; set; }

        /// <summary>
        /// (CP) Type de l'émetteur en chauffage
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'émetteur de chaud")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type de l'émetteur de chauffage", Value = "1")]
        public E_Typologie_Emetteur_Ch Typologie_Emetteur_Chaud { get; set; }

        /// <summary>
        /// (CP) Ration d'énergie convective de l'émetteur
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio d'énergie convective de l'émetteur", Value = "0", Min ="0",Max ="1")]
        public double Pem_conv_ch { get; set; }

        /// <summary>
        /// (CP) Classe de variation spatiale
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Classe de variation spatiale", Value = "0")]
        public E_Classe_Spatiale_Ch Classe_Variation_Spatiale_Chaud { get; set; }

        /// <summary>
        /// (CP) Nombre de niveaux desservis par le poêle ou l'insert
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Nombre de niveaux desservis par le poêle ou l'insert", Value = "0")]
        public E_Nombre_Niveaux_Desservis Nombre_niveaux_desservis { get; set; }

        /// <summary>
        /// (CP) VAriation spatiale de l'emetteur pour le chauffage
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Variation spatiale de l'emetteur  en chauffage", Unit ="°C", Value = "0",Min="0")]
        public double Delta_Temp_vs_ch { get; set; }

        /// <summary>
        /// (CP) Statut de la variation temporelle de l'émetteur de chaud
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Statut de la variation temporelle de l'émetteur de chaud", Value = "0")]
        public E_Statut_Variation_Temporelle_Chaud Statut_Variation_Temporelle_Chaud { get; set; }

        /// <summary>
        /// (CP) Stratégie de régulation de l'émetteur de chaud
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Stratégie de régulation de l'émetteur de chaud", Value = "0")]
        public E_Couple_Regulateur_Emetteur Couple_Regulateur_Emetteur_Chaud { get; set; }

        /// <summary>
        /// (CP) Mode de régulation des poêles et des inserts
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de régulation des poêles et des inserts", Value = "0")]
        public E_Regulation_Poele_Insert Regulation_Poele_Ou_Insert { get; set; }

        /// <summary>
        /// (CP) Variation temporelle de l'émetteur pour le chauffage
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Variation temporelle de l'émetteur en chauffage", Unit = "°C", Value = "0", Min = "0.2")]
        public double Delta_Temp_vt_ch { get; set; }

        /// <summary>
        /// (CP) Présence d'une détection de présence pièce par pièce
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Booléen indiquant si l’émetteur dispose d’une détection de présence pièce par pièce", Value = "0", Min = "0", Max = "1")]
        public RT_Bool_Presence detection_presence { get; set; }

        /// <summary>
        /// (CP) Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe - Chaud
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en chauffage", Value = "0", Min = "0", Max = "1")]
        public double Rat_s_ch { get; set; }

        /// <summary>
        /// (CP) Ratio temporel: part assurée par l’émetteur dans l’énergie de chaud totale fournie à la surface utile traitée - Chaud
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio temporel: part assurée par l’émetteur dans l’énergie de chaud totale fournie à la surface utile traitée", Value = "0", Min = "0", Max = "1")]
        public double Rat_t_ch { get; set; }

        /// <summary>
        /// (CP) Type de l'émetteur en refroidissement
        /// </summary>
        [RentaRo_Group("Caractéristiques de l'émetteur de froid")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type de l'émetteur en refroidissement", Value = "1")]
        public E_Typologie_Emetteur_Fr Typologie_Emetteur_Froid { get; set; }

        /// <summary>
        /// (CP) Ration d'énergie convective de l'émetteur
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio d'énergie convective de l'émetteur", Value = "0", Min = "0", Max = "1")]
        public double Pem_conv_fr { get; set; }

        /// <summary>
        /// (CP) Classe de variation spatiale en refroidissement
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Classe de variation spatiale en refroidissement", Value = "0")]
        public E_Classe_Spatiale_Fr Classe_Variation_Spatiale_Froid { get; set; }

        /// <summary>
        /// (CP) VAriation spatiale de l'emetteur pour le refroidissement
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Variation spatiale de l'emetteur en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Delta_Temp_vs_fr { get; set; }

        /// <summary>
        /// (CP) Statut de la variation temporelle de l'émetteur de froid
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Statut de la variation temporelle de l'émetteur de froid", Value = "0")]
        public E_Statut_Variation_Temporelle_Froid Statut_Variation_Temporelle_Froid { get; set; }

        /// <summary>
        /// (CP) Stratégie de régulation de l'émetteur de froid
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Stratégie de régulation de l'émetteur de froid", Value = "0")]
        public E_Couple_Regulateur_Emetteur Couple_Regulateur_Emetteur_Froid { get; set; }
        
        /// <summary>
        /// (CP) Variation temporelle de l'émetteur pour le refroidissement
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Variation temporelle de l'émetteur en refroidissement", Unit = "°C", Value = "0", Max = "-0.4")]
        public double Delta_Temp_vt_fr { get; set; }

        /// <summary>
        /// (CP) Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe - Froid
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio spatial : ratio de la surface utile traitée par l’émetteur à la surface utile totale du groupe en froid", Value = "0", Min = "0", Max = "1")]
        public double Rat_s_fr { get; set; }

        /// <summary>
        /// (CP) Ratio temporel: part assurée par l’émetteur dans l’énergie de froid totale fournie à la surface utile traitée - Froid
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Ratio temporel: part assurée par l’émetteur dans l’énergie de froid totale fournie à la surface utile traitée", Value = "0", Min = "0", Max = "1")]
        public double Rat_t_fr { get; set; }
        
        /// <summary>
        /// (CP) Mode de gestion des ventilateurs locaux de l’émetteur en mode de fonctionnement
        /// </summary>
        [RentaRo_Group("Ventilateurs locaux")]
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Mode de gestion des ventilateurs locaux de l’émetteur", Value = "0")]
        public E_Gestion_Ventilation Gest_vcv { get; set; }

        /// <summary>
        /// (CP) Présence d’un régime de super petite vitesse automatique sur le ventilo-convecteur
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Présence d’un régime de super petite vitesse automatique sur le ventilo-convecteur", Value = "0")]
        public RT_Oui_Non I_spv { get; set; }

        /// <summary>
        /// (CP) Puissance des ventilateurs locaux en régime de grande vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de grande vitesse", Unit = "W", Value = "0", Min = "0")]
        public double P_VCV_gv { get; set; }

        /// <summary>
        /// (CP) Puissance des ventilateurs locaux en régime de moyenne vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de moyenne vitesse", Unit = "W", Value = "0", Min = "0")]
        public double P_VCV_mv { get; set; }

        /// <summary>
        /// (CP) Puissance des ventilateurs locaux en régime de petite vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de petite vitesse", Unit = "W", Value = "0", Min = "0")]
        public double P_VCV_pv { get; set; }

        /// <summary>
        /// (CP) Puissance des ventilateurs locaux en régime de super petite vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Puissance des ventilateurs locaux en régime de super petite vitesse", Unit = "W", Value = "0", Min = "0")]
        public double P_VCV_spv { get; set; }

        /// <summary>
        /// (CP) Type de régulation de la batterie de refroidissement
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Type de régulation de la batterie de refroidissement", Value = "0")]
        public E_Regul_Batt_Refroidissement Id_Regul_Batt { get; set; }

        /// <summary>
        /// (CP) Débit volumique de recirculation en grande vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Débit volumique de recirculation en grande vitesse", Unit = "m3/h", Value = "0", Min = "0")]
        public double Q_v_recirc_GV { get; set; }

        /// <summary>
        /// (CP) Débit volumique de recirculation en moyenne vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Débit volumique de recirculation en moyenne vitesse", Unit = "m3/h", Value = "0", Min = "0")]
        public double Q_v_recirc_MV { get; set; }

        /// <summary>
        /// (CP) Débit volumique de recirculation en petite vitesse
        /// </summary>
        [DataMemberAttribute]
        [RentaRo_Property(Title = "Débit volumique de recirculation en petite vitesse", Unit = "m3/h", Value = "0", Min = "0")]
        public double Q_v_recirc_PV { get; set; }

        /// <summary>
        /// Carries no DataMember, so data-contract serialization leaves the linked heating
        /// distribution group out.
        /// </summary>
        public RT_Data_Distribution_Groupe_Chaud Distribution_Groupe_Chaud { get; set; }

        /// <summary>
        /// Carries no DataMember, so data-contract serialization leaves the linked cooling
        /// distribution group out.
        /// </summary>
        public RT_Data_Distribution_Groupe_Froid Distribution_Groupe_Froid { get; set; }

        #endregion

        #region Constructeur - Destructeur
        /// <summary>
        /// Initialisation des variables
        /// </summary>
         public RT_Data_Emetteur()
             : base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Emetteur()
        {
            m_Distribution_Groupe_Chaud = null;
            m_Distribution_Groupe_Froid = null;
        }
        #endregion
    }
}
