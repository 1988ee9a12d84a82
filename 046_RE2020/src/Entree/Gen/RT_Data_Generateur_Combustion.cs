using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe de donnée d'un générateur combustion.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Combustion")]
	[DataContract]
    [XmlRoot("Generateur_Combustion")]
    [KnownType(typeof(RT_Data_Generateur_Combustion))]
    public class RT_Data_Generateur_Combustion : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region Propriétés

        /// <summary>
        /// Catégorie du générateur (paramètre nécessaire pour aller chercher son Id dans le Ppe).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
        public virtual E_Mode_Generateur_Combustion Generateur { get; set; }

        /// <summary>
        /// Indice du dimmensionnement identique.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques",
            Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        #region Sortie SMEG Chaudière

        /// <summary>
        /// Ventilation
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
        public Enums.E_Ventilation_Generateur_Combustion Ventilation { get; set; }

        /// <summary>
        /// Type d'évacuation des fumées.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public Enums.E_Evac_Fumee Evac_Fumee { get; set; }

        /// <summary>
        /// Type de combustible gaz (Gaz naturel/Gaz propane/Gaz butane)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public Enums.E_Combustible_Gaz Combustible_Gaz { get; set; }


        /// <summary>
        /// Mode (0 - Chauffage, 1 - ECS).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual Enums.RT_Id_FouGen_Mode1 Id_Fou_Gen_1 { get; set; }

        /// <summary>
        /// Mode (0 - Chauffage + ECS, 1 - Chauffage, 2 - ECS)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public Enums.E_Id_FouGen_Mode4 Id_Fou_Gen_4 { get; set; }

        /// <summary>
        /// Mode (0 - Aucun, 1 - Chauffage , 2 - ECS, 3 - Chauffage + ECS)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual Enums.E_Id_FouGen_Mode5 Id_Fou_Gen_5 { get; set; }


        #region Gestion

        /// <summary>
        /// Indice de priorité en chauffage.
        /// </summary>
        [RentaRo_Group("Gestion")]
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Indice de priorité en Ecs.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }

        #endregion

       #region Performances du générateur ...

        /// <summary>
        /// Statut de la donnée de température minimale de fonctionnement :  1 - mesurée défaut, 2 - déclarée, 0 - inconnue
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min { get; set; }

        /// <summary>
        /// Température minimale en °C de fonctionnement.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", 
            Unit = "°C", Value = "20", Min = "20", Max = "100")]
        public double Theta_Fonc_Min { get; set; }

        /// <summary>
        /// Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut).
        /// </summary>
        [RentaRo_Group("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public Enums.E_Classe_Chaudiere_Bois Class_Chaud_Bois { get; set; }

        /// <summary>
        /// Puissance fournie en fonctionnement nominal (en kW)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal",
            Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen { get; set; }

        /// <summary>
        /// Statut de la donnée de rendement PCI à la puissance nominale : 
        /// 0 - inconnue, 2 - déclarée, 3 - justifiée, 4 - certifiée
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn { get; set; }

        /// <summary>
        /// Rendement PCI en % à la puissance nominale
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale",
            Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn { get; set; }

        /// <summary>
        /// Puissance utile intermédiaire utile du générateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint { get; set; }

        /// <summary>
        /// Statut de la donnée de rendement PCI à puissance intermédiaire (1 - mesurée défaut, 2 - déclarée, 0 - inconnue)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint { get; set; }

        /// <summary>
        /// Valeur déclarée du rendement PCI du générateur sollicité à sa puissance intermédiaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire",
            Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint { get; set; }

        /// <summary>
        /// Statut de la donnée de pertes à l'arrêt (1 - mésurée défaut, 2 - déclarée, 0 - inconnue)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30 { get; set; }

        /// <summary>
        /// Valeur les pertes à l'arrêt mesurées par défaut
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut",
            Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30 { get; set; }

        /// <summary>
        /// Type de chaudière bois (0 - Sans Objet, 1 - Ancien décret, 2 - Condensation).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public Enums.E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois { get; set; }

        /// <summary>
        /// Type d'accumulateur gaz.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public Enums.E_Accumulateur_Gaz Accumulateur_Gaz { get; set; }

        #endregion

        #region Auxiliaires du générateur ...

        /// <summary>
        /// Puissance électrique à charge nulle (en W)
        /// </summary>
        [RentaRo_Group("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille { get; set; }

        /// <summary>
        /// Statut de la donnée de consommation électrique à la puissance nominale : (1 - mesurée défaut, 2 - déclarée, 0 - inconnue)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom { get; set; }

        /// <summary>
        /// ModeConso électrique à la puissance nominale (en W)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale",
            Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom { get; set; }

        /// <summary>
        /// Type d'alimentation de chaudière bois (0 - Sans objet, 1 - Granulé, 2 - Bûches, 3 - Plaquettes).
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public Enums.E_Chaudiere_Bois Alim_Chaudiere_Bois { get; set; }

        /// <summary>
        /// Ventilateur côté émission.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public Enums.E_Ventil_Emission Ventil_Emission { get; set; }

        #endregion

        #region cogénérateur.. 
        /// <summary>
        /// Y-a-t-il un module de cogéneration ? (0 - Non, 1 - Oui)
        /// </summary>
        [RentaRo_Group("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration { get; set; }
        /// <summary>
        /// Type d'apopoint d'un cogénérateur (0 - séparée électriquement, 1 - intégrée électriquement, 2 - non séparée électriquement, 3 - non intégrée électriquement)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public COMETH.Extensions.Enums.E_Cogeneration_Appoint_Separe_Integre Id_app_inte { get; set; }

        /// <summary>
        /// Puissance nominale du module de cogénération (hors appoint intégré)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge { get; set; }
        /// <summary>
        /// Puissance électrique produite nominale (kW)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec { get; set; }
        /// <summary>
        /// Rendement de la production électrique pour un cycle de 30 mn
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec { get; set; }
        /// <summary>
        /// Temps nécessaire pour atteindre le régime stationnaire de production électrique
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec { get; set; }
        #endregion  

        /// <summary>
        /// The class is a DataContract, so DataContractSerializer picks up only [DataMember]
        /// members, while XmlSerializer writes every public read/write property whatever its
        /// attributes. The auto-properties run no checks, so Min and Max in RentaRo_Property are
        /// metadata and are not applied on set or on XML read; for example, R_pn can hold 200
        /// although Max is "150". The constructor sets nothing, so a new instance holds 0 in every
        /// number and enum. That matches Value "0" here, but not everywhere: Rdim starts at 0
        /// despite Value "1" and Min "1", and Id_Fou_Gen_5 starts at 0 despite Value "3".
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal  (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)",
            Unit = "-", Value = "0")]
        public Enums.RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
        #endregion

        #endregion

        #region Constructeur(s) et destructeur

        /// <summary>
        /// Constructeur par défaut.
        /// </summary>
        public RT_Data_Generateur_Combustion() : base()
        {
        }

        #endregion

        #region Destructeur

        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Generateur_Combustion()
        {
        }

        #endregion
    }
}
