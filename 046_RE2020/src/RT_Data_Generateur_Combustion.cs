/*
 * Holds the input data for a combustion generator: category, ventilation, flue and gas type,
 * service choices, priorities, minimum operating temperature, efficiency and standby-loss figures
 * with their status, auxiliary consumption, an optional cogeneration module and the hot-water
 * season. Every value is an auto-property with no logic of its own. The RentaRo attributes supply
 * titles, units, Value entries and bounds, and XmlRoot gives the tag the generator collection
 * matches when reading XML. Generateur, Id_Fou_Gen_1 and Id_Fou_Gen_5 are virtual, so a derived
 * class can override them.
 */
using System;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// The XmlRoot name must stay equal to the tag tested in RT_Data_Generateur_Collection.ReadXml
    /// and to the name given in GetCollectionTypes; otherwise saved generators of this class cannot
    /// be read back.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Combustion))]
    [XmlRoot("Generateur_Combustion")]
    public class RT_Data_Generateur_Combustion : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {

        [DataMember]
        [RentaRo_Property(Title = "Catégorie du générateur", Value = "0")]
        public virtual E_Mode_Generateur_Combustion Generateur
        {
            get;set;
        }

        /// <summary>
        /// Nombre de générateurs identiques en parallèle
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Unlike the solar loop, Rdim here is freely settable and serialized. As an
            // auto-property it starts at 0 on a new instance, even though the attribute lists
            // Value 1 and Min 1, so code that needs at least one unit has to assign it.
            get; set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur", Value = "0")]
        public E_Ventilation_Generateur_Combustion Ventilation
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'évacuation des fumées", Value = "0")]
        public E_Evac_Fumee Evac_Fumee
        {
            get; set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get;set;
        }

        /// <summary>
        /// Id_Fou_Gen_1, Id_Fou_Gen_4 and Id_Fou_Gen_5 have distinct enum types and are stored
        /// independently. Nothing in this class ties them to Generateur or to each other.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public virtual RT_Id_FouGen_Mode1 Id_Fou_Gen_1
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "1")]
        public E_Id_FouGen_Mode4 Id_Fou_Gen_4
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Service du générateur", Value = "3")]
        public virtual E_Id_FouGen_Mode5 Id_Fou_Gen_5
        {
            get;
            set;
        }

        /// <summary>
        /// The Min 1 on both priorities is attribute metadata only; each int starts at 0 and
        /// accepts any value.
        /// </summary>
        [RentaRo_Group("Gestion")]
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement", Value = "1")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
        {
            get;
            set;
        }

        /// <summary>
        /// The 20 to 100 °C bounds and the Value 20 are attribute metadata; the property starts at
        /// 0 and accepts any double.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale de fonctionnement", Unit = "°C", Value = "20",Min="20", Max = "100")]
        public double Theta_Fonc_Min
        {
            get;
            set;
        }

        #region Performances

        [RentaRo_Group("Performances du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois
        {
            get;
            set;
        }

        /// <summary>
        /// Pn_gen and Pint are in kW, while Q_po_30, Q_veille and Q_aux_nom are in W, so combining
        /// them needs a factor of 1000.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance fournie en fonctionnement nominal", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_gen
        {
            get;set;
        }

        /// <summary>
        /// Each performance figure has a companion status property holding how the value was
        /// obtained; the two are stored separately, and the figure is kept whatever the status is.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à la puissance nominale", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
        {
            get;set;
        }

        /// <summary>
        /// Efficiencies are percentages on a lower-heating-value basis, and the upper bound of 150
        /// lets figures above 100 through.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance nominale", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_pn
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur", Unit = "kW", Value = "0", Min = "0")]
        public double Pint
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Rendement PCI à puissance intermédiaire", Unit = "%", Value = "0", Min = "0", Max = "150")]
        public double R_Pint
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut", Unit = "W", Value = "0", Min = "0")]
        public double Q_po_30
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        public E_Accumulateur_Gaz Accumulateur_Gaz
        {
            get;
            set;
        }

        #endregion

        #region Consommation auxiliaire

        [RentaRo_Group("Auxiliaires du générateur")]
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle", Unit = "W", Value = "0", Min = "0")]
        public double Q_veille
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale", Value = "0")]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale", Unit = "W", Value = "0", Min = "0")]
        public double Q_aux_nom
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        public E_Ventil_Emission Ventil_Emission
        {
            get;set;
        }

        #endregion

        #region Cogénération

        /// <summary>
        /// The cogeneration fields below are stored and serialized whatever Is_Cogeneration holds.
        /// </summary>
        [RentaRo_Group("Module de cogénération")]
        [DataMember]
        [RentaRo_Property(Title = "Y-a-t'il un module de cogénération ?", Value = "0")]
        public RT_Oui_Non Is_Cogeneration
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type d'apopoint d'un cogénérateur", Value = "0")]
        public E_Cogeneration_Appoint_Separe_Integre Id_app_inte
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance nominale du module de cogénération (hors appoint intégré)", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_th_coge
        {
            get;
            set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique produite nominale", Unit = "kW", Value = "0", Min = "0")]
        public double Pn_Prelec
        {
            get;set;
        }

        /// <summary>
        /// R_Prelec is a percentage from 0 to 100, while R_activ_Prelec is dimensionless from 0 to
        /// 1, so the two use different scales.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de la production électrique pour un cycle de 30 mn", Unit = "%", Value = "0", Min = "0", Max = "100")]
        public double R_Prelec
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Temps nécessaire pour atteindre le régime stationnaire de production électrique", Unit = "-", Value = "0", Min = "0", Max = "1")]
        public double R_activ_Prelec
        {
            get;set;
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de combustible bois principal  (0 - Sans objet, 1 - Bois granulés, 2 - Bois bûches, 3 - Bois plaquettes)", Unit = "-", Value = "0")]
        public RT_TypesCombustiblesBois TypeCombustibleBois
        {
            get;set;
        }

        #endregion

        #region Saison
        /// <summary>
        /// The only property with an initializer: a new instance starts at Annuel, and
        /// XmlSerializer leaves that value in place when the element is absent from the file.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        #endregion

        ~RT_Data_Generateur_Combustion()
        {
        }

    }
}
