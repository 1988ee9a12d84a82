using System;
using System.ComponentModel.Composition;

using RentaRo;

using System.Xml.Serialization;

using RT2012.Extensions;

namespace T5_MELMELOR_MELMELORBionic
{
    /// <summary>
    /// MEF discovers this class through the exported extension interface, so that export must stay
    /// in place for the calculation to load the generator. XmlRoot fixes the root element name
    /// independently of the class name. Every enum below is written to XML as the numeric string
    /// given in its XmlEnum attribute, not as the member name. Members can be renamed freely, but
    /// changing those strings makes existing files unreadable.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_MELMELOR_MELMELORBionic")]
    public class MELMELORBionic_Data: IData_Service_Chauffage, NORBEMEX_Data_Generateur, IData_Service_ECS, IData_Generateur_Instantane_Extension 
    {
        #region Classe E_Existe_Valeur_Certifiee_Mesuree
        /// <summary>
        /// Enumération du statut des données concernant l'existence de valeurs de performances certifiées ou mesurées
        /// </summary>
        public enum E_Existe_Valeur_Certifiee_Mesuree
        {
            /// <summary>
            /// Il existe des valeurs de performance certifiées ou mesurées
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Il existe des valeurs de performance certifiées ou mesurées")]
            Val_Perf_Certifiee_ou_Mesuree = 1,

            /// <summary>
            /// Il n'existe pas de valeur de performance mesurées ou certifiées
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Il n’existe aucune valeur certifiée ou mesurée")]
            Aucune_Val_Perf_Certifiee_ou_Mesuree = 2,
        }
        #endregion

        #region Classe E_Fonctionnement_Compresseur
        /// <summary>
        /// Enumération du type de fonctionnement du compresseur en mode chauffage
        /// </summary>
        public enum E_Fonctionnement_Compresseur
        {
            /// <summary>
            /// Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
            Fonctionnement_mode_continu_compresseur = 1,

            /// <summary>
            /// Fonctionnement en cycle marche arrêt du compresseur
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Fonctionnement en cycle marche arrêt du compresseur")]
            Fonctionnement_cycle_marche_arret_compresseur = 2,
        }
        #endregion

        #region Classe E_Statut_UA
        /// <summary>
        /// Enumération du statut de la valeur UA
        /// </summary>
        public enum E_Statut_UA
        {
            /// <summary>
            /// Valeur certifiée
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Certifiée")]
            Certifiee = 0,

            /// <summary>
            /// Valeur justifiée
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Justifiée")]
            Justifiee = 1,

            /// <summary>
            /// Valeur par défaut
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Par défaut")]
            Par_defaut = 2,
        }
        #endregion

        #region Classe E_Temperatures_Amont_PAC_CO2
        /// <summary>
        /// Enumeration des valeurs des températures amont des PAC CO2
        /// </summary>
        public enum E_Temperatures_Amont_PAC_CO2
        {
            /// <summary>
            /// Valeur sans objet
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans objet")]
            Sans_objet = 0,
            /// <summary>
            /// 7°C
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("7°C")]
            Sept_celsius = 1,

            /// <summary>
            /// 7°C, 20°C
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("7°C, 20°C")]
            Sept_et_Vingt_celcius = 2,

            /// <summary>
            /// 7°C, 20°C, -7°C
            /// </summary>
            [XmlEnum("3")]
            [RentaRo_EnumAttribute("7°C, 20°C, -7°C")]
            Sept_et_Vingt_et_Moins_Sept_celcius = 3,

            /// <summary>
            /// 7°C, 20°C, -7°C, 2°C
            /// </summary>
            [XmlEnum("4")]
            [RentaRo_EnumAttribute("7°C, 20°C, -7°C, 2°C")]
            Sept_et_Vingt_et_Moins_Sept_et_Deux_celsius = 4,

            /// <summary>
            /// 7°C, 20°C, -7°C, 2°C, 35°C
            /// </summary>
            [XmlEnum("5")]
            [RentaRo_EnumAttribute("7°C, 20°C, -7°C, 2°C, 35°C")]
            Sept_et_Vingt_et_Moins_Sept_et_Deux_et_Trente_Cinq_celcius = 5
        }
        #endregion

        #region Classe E_Temperatures_Amont_PAC_Eau_Eau
        /// <summary>
        /// Enumération des valeurs des températures amont des PAC Eau/Eau
        /// </summary>
        public enum E_Temperatures_Amont_PAC_Eau_Eau
        {
            /// <summary>
            /// Valeur sans objet
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans objet")]
            Sans_objet = 0,
            /// <summary>
            /// 8.5°C
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("8.5°C")]
            Huit_et_demi_celsius = 1,

            /// <summary>
            /// 8.5°C, 13.5°C
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("8.5°C, 13.5°C")]
            Huit_et_demi_Treize_et_demi_celcius = 2,

            /// <summary>
            /// 8.5°C, 13.5°C, 18.5°C
            /// </summary>
            [XmlEnum("3")]
            [RentaRo_EnumAttribute("8.5°C, 13.5°C, 18.5°C")]
            Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_celcius = 3,

            /// <summary>
            /// 8.5°C, 13.5°C, 18.5°C, 28.5°C
            /// </summary>
            [XmlEnum("4")]
            [RentaRo_EnumAttribute("8.5°C, 13.5°C, 18.5°C, 28.5°C")]
            Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_et_Vingt_huit_et_demi_celcius = 4,

            /// <summary>
            /// 8.5°C, 13.5°C, 18.5°C, 28.5°C, 48.5°C
            /// </summary>
            [XmlEnum("5")]
            [RentaRo_EnumAttribute("8.5°C, 13.5°C, 18.5°C, 28.5°C, 48.5°C")]
            Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_et_Vingt_huit_et_demi_et_Quarante_huit_et_demi_celcius = 5,

            /// <summary>
            /// 3.5°C, 8.5°C, 13.5°C, 18.5°C, 28.5°C, 48.5°C
            /// </summary>
            [XmlEnum("6")]
            [RentaRo_EnumAttribute("3.5°C, 8.5°C, 13.5°C, 18.5°C, 28.5°C, 48.5°C")]
            Trois_et_demi_et_Huit_et_demi_Treize_et_demi_et_Dix_huit_et_demi_et_Vingt_huit_et_demi_et_Quarante_huit_et_demi_celcius = 6
        }
        #endregion

        #region Classe E_Temperatures_Aval_PAC_CO2
        /// <summary>
        /// Enumération des valeurs des températures aval des PAC CO2
        /// </summary>
        public enum E_Temperatures_Aval_PAC_CO2
        {
            /// <summary>
            /// Valeur sans objet
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans objet")]
            Sans_objet = 0,
            /// <summary>
            /// 15°C
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("15°C")]
            Quinze_celsius = 1,

            /// <summary>
            /// 15°C, 10°C
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("15°C, 10°C")]
            Quinze_et_Dix_celcius = 2,

            /// <summary>
            /// 15°C, 10°C, 20°C
            /// </summary>
            [XmlEnum("3")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C")]
            Quinze_et_Dix_et_Vingt_celcius = 3,

            /// <summary>
            /// 15°C, 10°C, 20°C, 2°C
            /// </summary>
            [XmlEnum("4")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C, 2°C")]
            Quinze_et_Dix_celcius_Vingt_et_Deux_celcius = 4,

            /// <summary>
            /// 15°C, 10°C, 20°C, 2°C, 26°C
            /// </summary>
            [XmlEnum("5")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C, 2°C, 26°C")]
            Quinze_et_Dix_et_Vingt_et_Deux_et_Vingt_Six_celcius = 5,

            /// <summary>
            /// 15°C, 10°C, 20°C, 2°C, 26°C, 50°C
            /// </summary>
            [XmlEnum("6")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C, 2°C, 26°C, 50°C")]
            Quinze_et_Dix_et_Vingt_et_Deux_et_Vingt_Six_et_Cinquante_celcius = 6
        }
        #endregion

        #region Classe E_Temperatures_Aval_PAC_Eau_Eau
        /// <summary>
        /// Enumération des valeurs des températures aval des PAC Eau/Eau
        /// </summary>
        public enum E_Temperatures_Aval_PAC_Eau_Eau
        {
            /// <summary>
            /// Valeur sans objet
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans objet")]
            Sans_objet = 0,
            /// <summary>
            /// 45°C
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("45°C")]
            Quarante_cinq_celsius = 1,

            /// <summary>
            /// 35°C, 45°C
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("35°C, 45°C")]
            Quarante_cinq_et_Trente_cinq_celsius = 2,

            /// <summary>
            /// 25°C, 35°C, 45°C
            /// </summary>
            [XmlEnum("3")]
            [RentaRo_EnumAttribute("25°C, 35°C, 45°C")]
            Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius = 3,

            /// <summary>
            /// 25°C, 35°C, 45°C, 55°C
            /// </summary>
            [XmlEnum("4")]
            [RentaRo_EnumAttribute("25°C, 35°C, 45°C, 55°C")]
            Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_celsius = 4,

            /// <summary>
            /// 15°C, 25°C, 35°C, 45°C, 55°C
            /// </summary>
            [XmlEnum("5")]
            [RentaRo_EnumAttribute("15°C, 25°C, 35°C, 45°C, 55°C")]
            Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_Cinq_et_Quinze_celsius = 5,

            /// <summary>
            /// 15°C, 25°C, 35°C, 45°C, 55°C, 65°C
            /// </summary>
            [XmlEnum("6")]
            [RentaRo_EnumAttribute("15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
            Soixante_cinq_et_Cinquante_cinq_et_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_celsius = 6,

            /// <summary>
            /// 5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C
            /// </summary>
            [XmlEnum("7")]
            [RentaRo_EnumAttribute("5°C, 15°C, 25°C, 35°C, 45°C, 55°C, 65°C")]
            Soixante_cinq_et_Cinquante_cinq_Quarante_cinq_et_Trente_cinq_et_Vingt_cinq_et_Quinze_et_Cinq_celsius = 7
        }
        #endregion

        #region Classe E_Valeur_Certifie_Justifiee_Defaut
        /// <summary>
        /// Enumération du statut de la valeur pivot
        /// </summary>
        public enum E_Valeur_Certifie_Justifiee_Defaut
        {
            /// <summary>
            /// Valeur certifiée
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Valeur certifiée")]
            Valeur_Certifiee = 0,

            /// <summary>
            /// Valeur justifiée
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Valeur justifiée")]
            Valeur_Justifiee = 1,

            /// <summary>
            /// Valeur par défaut
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Valeur par défaut")]
            Valeur_Par_Defaut = 2,
        }
        #endregion

        #region Classe E_Valeur_Declaree_Defaut
        /// <summary>
        /// Enumération du statut
        /// </summary>
        public enum E_Valeur_Declaree_Defaut
        {
            /// <summary>
            /// Valeur par défaut
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Valeur par défaut")]
            Valeur_Par_Defaut = 0,

            /// <summary>
            /// Valeur déclarée
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Valeur déclarée")]
            Valeur_Declaree = 1,
        }
        #endregion

        #region Classe E_Valeur_Declaree_Defaut_COP
        /// <summary>
        /// Enumération du statut de la valeur pivot pour le COP
        /// </summary>
        public enum E_Valeur_Declaree_Defaut_COP
        {
            /// <summary>
            /// Sans Objet
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans Objet")]
            Sans_Objet = 0,

            /// <summary>
            /// Valeur déclarée
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Valeur déclarée")]
            Valeur_Declaree = 1,

            /// <summary>
            /// Valeur par défaut
            /// </summary>
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Valeur par défaut")]
            Valeur_Par_Defaut = 2,
        }
        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public MELMELORBionic_Data()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~MELMELORBionic_Data()
        {
        }

        /// <summary>
        /// Indice de priorité du générateur en chauffage
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Indice de priorité du générateur en chauffage")]
        [XmlIgnore]
        public Int32 Idpriorite_Ch
        {
            // The heating priority is hard-coded to 1 and excluded from XML, so no file can change
            // it.
            get {return 1;}
        }

        /// <summary>
        /// Indice de priorité du générateur en ECS
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public Int32 Idpriorite_Ecs
        {
            // The hot-water priority is hard-coded to 1 in the same way as the heating priority.
            get {return 1;}
        }

        /// <summary>
        /// Identificateur du fluide aval. Doit valoir Eau(1).
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval 
        {
            // The value is constant water, which matches Min = Max = 1 in the attribute. It is not
            // serialised.
            get {return E_Id_Fluide.Eau;}
        }

        /// <summary>
        /// Fonction du générateur. Doit valoir chauffage et ECS (4).
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Fonction du générateur. Doit valoir chauffage et ECS (4)", Min = "4", Max = "4")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen 
        {
            // The value is constant heating plus hot water, which matches Min = Max = 4 in the
            // attribute. Being XmlIgnore'd, it is never read from input.
            get {return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;}
        }

        /// <summary>
        /// Index identifiant le générateur soumis à l'extension.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Index")]
        public Int32 Index
        {
            // Unlike the constant properties above, Index is serialised, so it round-trips with
            // the file and identifies which generator this extension applies to.
            get;
            set;
        } 
        
        /// <summary>
        /// Nom du générateur soumis à l'extension.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nom")]
        public String Name
        {
            // Name is serialised as an element. When it is absent from the file, it stays null.
            get;
            set;
        }

        /// <summary>
        /// Nombre de générateurs identiques. Doit valoir 1.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        [XmlIgnore]
        public int Rdim
        {
            // The value is fixed at one generator and is never read from input.
            get { return 1; }
            // The setter discards whatever the caller assigns, so writes through the interface
            // have no effect and the getter keeps returning 1. XmlIgnore keeps the value out of
            // the file.
            set
            {
            }
        }

        /// <summary>
        /// Température maximale du générateur en chauffage. Doit valoir 90.
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Température maximale du générateur en chauffage", Min = "0", Max = "+infini")]
        [XmlIgnore]
        public double Theta_max_av_IGen
        {
            // This is the fixed maximum of the whole generator in heating. The water-to-water heat
            // pump's own limit is the separate Theta_max_av_PAC_Eau_Eau.
            get { return 90; }
            // Assignments are dropped. The value stays 90 whatever the host sets, and it is never
            // serialised.
            set
            {
            }
        }

        /// <summary>
        /// Volume total du stockage 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Volume total du stockage", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot
        {
            // The storage volume is in litres, while UA below is in W/K.
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur UA 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur UA (0:Certifiée; 1:Justifiée; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Statut_UA Statut_UA
        {
            // A status missing from the XML leaves the enum at 0, which is Certifiee. An omitted
            // element therefore reads as certified, not as default.
            get;
            set;
        }

        /// <summary>
        /// Valeur UA
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Coefficient de pertes thermiques du stockage", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA
        {
            // The storage loss coefficient is in W/K. With the attribute's Min = 0, a value of 0
            // means no storage losses.
            get;
            set;
        }

        /// <summary>
        /// Nombre de PAC CO2 identiques
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nombre de PAC CO2 identiques", Min = "1", Max = "+infini")]
        public Int32 Rdim_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// Matrice des performances (COP)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public String Performance_PAC_CO2
        {
            // The performance matrix is kept as raw text. This class does no parsing or dimension
            // check, and it does not compare the matrix with the temperatures chosen in
            // Theta_Aval_PAC_CO2 and Theta_Amont_PAC_CO2.
            get;
            set;
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public String Pabs_PAC_CO2
        {
            // The absorbed-power matrix is in kW and is also stored as unchecked text.
            get;
            set;
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification du COP (2)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public String COR_PAC_CO2
        {
            // The indicator matrix holds 1 for certified and 2 for justified entries, per the
            // attribute range. It is stored as text like the other matrices.
            get;
            set;
        }

        /// <summary>
        /// Valeurs des températures aval
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval", Min = "0", Max = "6", Unit = "-")]
        public E_Temperatures_Aval_PAC_CO2 Theta_Aval_PAC_CO2
        {
            // The enum value selects a set of downstream temperatures, and each step adds one more
            // temperature. For example, 3 means 15, 10 and 20 °C.
            get;
            set;
        }

        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_PAC_CO2 Theta_Amont_PAC_CO2
        {
            // The enum value selects a set of upstream temperatures. For example, 4 means 7, 20,
            // -7 and 2 °C, and 0 means not applicable.
            get;
            set;
        }

        /// <summary>
        /// Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance (COP) 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_PAC_CO2
        {
            // Per the attribute title, this pivot COP applies when there is no certified or
            // justified performance.
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique absorbée 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_PAC_CO2
        {
            // This pivot absorbed power is in kW and applies under the same condition as
            // Val_Cop_PAC_CO2.
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur pivot
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_COP Statut_Val_Pivot_PAC_CO2
        {
            // When the element is absent, the status defaults to 0, which is Sans_Objet.
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur de Taux
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur du Taux
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1")]
        public double Taux_PAC_CO2
        {
            // This is a fraction between 0 and 1 of total electric power. For example, 0.05 means
            // auxiliaries draw 5 %.
            get;
            set;
        }

        /// <summary>
        /// Type de fonctionnement du compresseur en mode chauffage
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_PAC_CO2
        {
            // 1 stands for continuous or on/off operation and 2 for on/off only.
            get;
            set;
        }

        /// <summary>
        /// Statut de la définition des performances à charge partielle
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_PAC_CO2
        {
            // The default numbering here is the reverse of E_Statut_UA: 0 is default and 1 is
            // declared.
            get;
            set;
        }

        /// <summary>
        /// Statuts des valeurs utilisées pour paramétrer le fonctionnement continu
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_PAC_CO2
        {
            get;
            set;
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_PAC_CO2
        {
            // This is the minimum load ratio, a fraction between 0 and 1. For example, 0.3 means
            // continuous running down to 30 % load.
            get;
            set;
        }

        /// <summary>
        /// Correction de performance en fonction de la charge à LRcontmin 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_PAC_CO2
        {
            // This is the performance correction factor applied at LRContmin, allowed between 0
            // and 2.
            get;
            set;
        }

        /// <summary>
        /// Nombre de PAC Eau/Eau identiques
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Nombre de PAC Eau/Eau identiques", Min = "1", Max = "+infini")]
        public Int32 Rdim_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Matrice des performances (COP)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public String Performance_PAC_Eau_Eau
        {
            // The water-to-water matrices follow the same text storage as the CO2 ones, without
            // validation against Theta_Aval_PAC_Eau_Eau or Theta_Amont_PAC_Eau_Eau.
            get;
            set;
        }

        /// <summary>
        /// Matrice des puissances électriques absorbées
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public String Pabs_PAC_Eau_Eau
        {
            // The values are in kW and are stored as unchecked text.
            get;
            set;
        }

        /// <summary>
        /// Matrice des indicateurs de certification (1) ou de justification du COP (2)
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public String COR_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Valeurs des températures aval Eau-Eau
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures aval", Min = "0", Max = "7", Unit = "-")]
        public E_Temperatures_Aval_PAC_Eau_Eau Theta_Aval_PAC_Eau_Eau
        {
            // Each higher value adds one downstream temperature. For example, 2 means 35 and 45
            // °C, and 7 covers 5 to 65 °C in 10 °C steps.
            get;
            set;
        }

        /// <summary>
        /// Valeurs des températures amont Eau-Eau
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeurs des températures amont", Min = "0", Max = "6", Unit = "-")]
        public E_Temperatures_Amont_PAC_Eau_Eau Theta_Amont_PAC_Eau_Eau
        {
            // Each higher value adds one upstream temperature. For example, 3 means 8.5, 13.5 and
            // 18.5 °C.
            get;
            set;
        }

        /// <summary>
        /// Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance (COP) 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur pivot déclarée de la puissance électrique absorbée 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_PAC_Eau_Eau
        {
            // This pivot absorbed power is in kW and applies when no certified or justified
            // performance exists.
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur pivot
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_COP Statut_Val_Pivot_PAC_Eau_Eau
        {
            // When the element is absent, the status defaults to 0, which is Sans_Objet.
            get;
            set;
        }

        /// <summary>
        /// Température maximale au-delà de laquelle la PAC Eau/Eau ne peut pas fonctionner
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Température maximale aval au-delà de laquelle la PAC Eau/Eau ne peut pas fonctionner", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_max_av_PAC_Eau_Eau
        {
            // This limit is in °C and applies only to the water-to-water heat pump. It is
            // independent of the fixed generator maximum of 90.
            get;
            set;
        }

        /// <summary>
        /// Statut de la valeur de Taux
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Valeur du Taux
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1")]
        public double Taux_PAC_Eau_Eau
        {
            // This is a fraction between 0 and 1 of total electric power drawn by auxiliaries.
            get;
            set;
        }

        /// <summary>
        /// Type de fonctionnement du compresseur en mode chauffage
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Statut de la définition des performances à charge partielle
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_PAC_Eau_Eau
        {
            // In this enum, 0 means default and 1 means declared.
            get;
            set;
        }

        /// <summary>
        /// Statuts des valeurs utilisées pour paramétrer le fonctionnement continu
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_PAC_Eau_Eau
        {
            get;
            set;
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_PAC_Eau_Eau
        {
            // This is the minimum load ratio for continuous running, between 0 and 1.
            get;
            set;
        }

        /// <summary>
        /// Correction de performance en fonction de la charge à LRcontmin 
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_PAC_Eau_Eau
        {
            // This is the correction factor applied at LRContmin_PAC_Eau_Eau, allowed between 0
            // and 2.
            get;
            set;
        }

        /// <summary>
        /// Puissance du circulateur pour le circuit primaire
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Puissance du circulateur pour le circuit primaire (entre PAC Eau/Eau et stockage)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcircu_PAC_Eau_Eau
        {
            // The circulator power is in W, not kW like the Pabs values. It covers only the
            // primary loop between the water-to-water heat pump and the storage.
            get;
            set;
        }


    }




}
