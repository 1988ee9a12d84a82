using RE2020.Entree.Gen;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.ComponentModel;
using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// This is the editor and serialization face of a double-service gas absorption generator: each
    /// property forwards to the generator created in the constructor. Only members marked
    /// DataMember take part in data contract serialization. Properties without XmlIgnore, including
    /// the string matrix proxies, are written under this XML root.
    /// </summary>
    [DataContract]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService"),
    KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService))]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// The constructor fixes the generator type for the lifetime of the object. All property
        /// defaults therefore come from that generator, not from the Value strings in the editor
        /// attributes.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService()
        {
            // This must stay the concrete double-service absorption type, since the forwarding
            // property casts to it. The base constructor runs before this body, so any generator
            // it creates is replaced here.
            m_generateur = new RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService();
        }

        /// <summary>
        /// Every property of this class reads and writes through this cast, so the class holds no
        /// input values of its own. Because the cast uses "as", if m_generateur ever holds an
        /// object of another type, this returns null and every accessor below throws
        /// NullReferenceException instead of failing at assignment. The property has no access
        /// modifier, so it is private and not exposed to serialization or the editor.
        /// </summary>
        RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService Generateur_Thermo_DS { get { return m_generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService; } }

        /// <summary>
        /// This overrides the base upstream source id and stores it on the generator, so the base
        /// and generator views always agree. The Link attribute ties the value to the project's
        /// upstream source list instead of a free number.
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont { get => Generateur_Thermo_DS.Id_Source_Amont; set => Generateur_Thermo_DS.Id_Source_Amont = value; }

        // Nombre de générateurs identiques
        [DataMember]
        [RentaRo_Group("Généralités")]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { get => Generateur_Thermo_DS.Rdim; set => Generateur_Thermo_DS.Rdim = value; }

        //Idpriorite_Ch
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get => Generateur_Thermo_DS.Idpriorite_Ch; set => Generateur_Thermo_DS.Idpriorite_Ch = value; }
        /// <summary>
        /// Indice de priorité en Ecs
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get => Generateur_Thermo_DS.Idpriorite_Ecs; set => Generateur_Thermo_DS.Idpriorite_Ecs = value; }


        /// <summary>
        /// Combustible Gaz.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get => Generateur_Thermo_DS.Combustible_Gaz; set => Generateur_Thermo_DS.Combustible_Gaz = value; }

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement double service.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement double service", Value = "1")]
        public E_Systeme_Thermodynamique_AbsoGaz_Double_Service Sys_Thermo_ds { get => Generateur_Thermo_DS.Sys_Thermo_ds; set => Generateur_Thermo_DS.Sys_Thermo_ds = value; }

        /// <summary>
        /// The group attribute is set only on the first property of each section. The properties
        /// after it carry no group of their own until the next group attribute.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge en mode chauffage")]
        /// <summary>
        /// Statut de l'existance des données de performances certifiées ou mesurées en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get => Generateur_Thermo_DS.Statut_Donnee_Ch; set => Generateur_Thermo_DS.Statut_Donnee_Ch = value; }


        /// <summary>
        /// Valeur des températures aval en Chauffage pour les machines air/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_Haute_Temperature_Ch { get => Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch; set => Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch = value; }

        /// <summary>
        /// Valeur des températures amont en Chauffage pour les machines air/eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau_Haute_Temperature_Ch { get => Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch; set => Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch = value; }

        /// <summary>
        /// Valeur des températures aval en Chauffage pour les machines eau de nappe/eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau_Ch { get => Generateur_Thermo_DS.Theta_Aval_Eau_Eau_Ch; set => Generateur_Thermo_DS.Theta_Aval_Eau_Eau_Ch = value; }

        /// <summary>
        /// Valeur des températures amont en Chauffage pour les machines eau de nappe/eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ch { get => Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ch; set => Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ch = value; }

        /// <summary>
        /// Valeur des températures aval en Chauffage pour les machines eau glycolée/eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ch { get => Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch; set => Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch = value; }

        /// <summary>
        /// Valeur des températures amont en Chauffage pour les machines eau glycolée /eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau_Haute_Temperature_Ch { get => Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch; set => Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch = value; }


        /// <summary>
        /// Données des performances en COP en Chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Coefficients de performances GUE en chauffage", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch { get => Generateur_Thermo_DS.GUE_Ch; set => Generateur_Thermo_DS.GUE_Ch = value; }

        /// <summary>
        /// XmlSerializer cannot handle a multidimensional array like double[,], so the matrix
        /// itself carries XmlIgnore and travels through this string instead. The element name
        /// repeats the matrix property name, so the XML keeps "Performance_Ch" as its tag. Setting
        /// this property replaces the whole GUE_Ch matrix on the generator with the parsed value.
        /// It has no DataMember, so only XML serialization uses it, and it is hidden from the
        /// property editor and IntelliSense.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_DTO_Ch { get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); set => Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Données des performances en Pabs en Chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Value = "0", Min = "0", Unit = "kW"), RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch { get => Generateur_Thermo_DS.Pabs_Ch; set => Generateur_Thermo_DS.Pabs_Ch = value; }


        /// <summary>
        /// This is the same string round trip as for the GUE matrix, applied to the full-load
        /// absorbed power matrix. Each get or set creates a new Outils_Data instance for the
        /// conversion.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch { get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); set => Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        ///// <summary>
        ///// Données des performances en Pauxpc en Chauffage.
        ///// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en chauffage", Value = "0", Min = "0", Unit = "kW"), RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ch { get => Generateur_Thermo_DS.Paux_pc_Ch; set => Generateur_Thermo_DS.Paux_pc_Ch = value; }

        /// <summary>
        /// This is the string form of the auxiliary power matrix for XML. Unlike the GUE, Pabs and
        /// COR matrices, this string also carries DataMember, so the matrix takes part in
        /// data contract serialization as well.
        /// </summary>
        [DataMember(Name = "Paux_pc_Ch")]
        [XmlElement("Paux_pc_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_Ch_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Paux_pc_Ch); set => Paux_pc_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Données des performances en COR en Chauffage.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch { get => Generateur_Thermo_DS.COR_Ch; set => Generateur_Thermo_DS.COR_Ch = value; }


        /// <summary>
        /// The indicator matrix is stored as double, yet each cell is meant to hold an indicator
        /// code limited to 0..2 by the editor bounds, where 1 means certified and 2 means
        /// justified. It goes through the same string round trip as the other matrices, so the
        /// indicator codes are written as numbers in the XML text.
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch { get => new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); set => COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Statut de la valeur pivot du GUE en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get => Generateur_Thermo_DS.Statut_Val_Pivot_Ch; set => Generateur_Thermo_DS.Statut_Val_Pivot_Ch = value; }

        /// <summary>
        /// Donnée de la valeur pivot du GUE en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée du GUE en chauffage ", Value = "0", Min = "0")]
        public double Val_GUE_Ch { get => Generateur_Thermo_DS.Val_GUE_Ch; set => Generateur_Thermo_DS.Val_GUE_Ch = value; }

        /// <summary>
        /// Donnée de la valeur pivot du Pabs en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Unit = "kW")]
        public double Val_Pabs_Ch { get => Generateur_Thermo_DS.Val_Pabs_Ch; set => Generateur_Thermo_DS.Val_Pabs_Ch = value; }

        /// <summary>
        /// Donnée de la valeur pivot du Pauxpc en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en chauffage", Value = "0", Min = "0", Unit = "kW")]
        [DataMember]
        public double Val_Paux_pc_Ch { get => Generateur_Thermo_DS.Val_Paux_pc_Ch; set => Generateur_Thermo_DS.Val_Paux_pc_Ch = value; }

        /// <summary>
        /// This property starts the heating operating-limit section. The status chooses whether the
        /// maximum downstream and minimum upstream temperatures apply. Only the maximum has a lower
        /// bound of 0 °C, so the minimum upstream temperature may be negative.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement en mode chauffage")]
        /// <summary>
        /// Statut de la limite des températures des sources en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch { get => Generateur_Thermo_DS.Lim_Theta_Ch; set => Generateur_Thermo_DS.Lim_Theta_Ch = value; }

        /// <summary>
        /// Donnée de la valeur de Theta_Max_Av en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Value = "0", Min = "0", Unit = "°C")]
        public double Theta_Max_Av_Ch { get => Generateur_Thermo_DS.Theta_Max_Av_Ch; set => Generateur_Thermo_DS.Theta_Max_Av_Ch = value; }

        /// <summary>
        /// Donnée de la valeur de Theta_min_Am en Chauffage.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Value = "0", Unit = "°C")]
        public double Theta_Min_Am_Ch { get => Generateur_Thermo_DS.Theta_Min_Am_Ch; set => Generateur_Thermo_DS.Theta_Min_Am_Ch = value; }

        /// <summary>
        /// This property starts the ECS full-load section. Its properties mirror the heating ones
        /// but write to the separate ECS fields on the generator.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge en mode ECS")]
        /// <summary>
        /// Statut de l'existance des données de performances certifiées ou mesurées en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get => Generateur_Thermo_DS.Statut_Donnee_Ecs; set => Generateur_Thermo_DS.Statut_Donnee_Ecs = value; }


        /// <summary>
        /// Valeur des températures aval en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS { get => Generateur_Thermo_DS.Theta_Aval_ECS; set => Generateur_Thermo_DS.Theta_Aval_ECS = value; }

        /// <summary>
        /// Valeur des températures amont en Ecs pour les machine air/eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau_Haute_Temperature_Ecs { get => Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs; set => Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs = value; }

        /// <summary>
        /// ECS has a single downstream temperature set, Theta_Aval_ECS, for all source kinds. Only
        /// the upstream sets differ by source kind (air, ground water, glycol water).
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ecs { get => Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ecs; set => Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ecs = value; }

        /// <summary>
        /// Valeur des températures amont en Ecs pour les machines eau glycolée/eau.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau_Haute_Temperature_Ecs { get => Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs; set => Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }



        /// <summary>
        /// Données des performances en COP en Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Coefficients de performance GUE en mode ECS", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs { get => Generateur_Thermo_DS.GUE_ECS; set => Generateur_Thermo_DS.GUE_ECS = value; }

        /// <summary>
        /// This is the XML string form of the ECS GUE matrix, following the same rule as the
        /// heating matrix. The ECS values go to GUE_ECS, not GUE_Ch, so the two modes never share a
        /// matrix.
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_DTO_Ecs { get => new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); set => Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Données des performances en Pabs en Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Value = "0", Min = "0", Unit = "kW"), RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs { get => Generateur_Thermo_DS.Pabs_ECS; set => Generateur_Thermo_DS.Pabs_ECS = value; }


        /// <summary>
        /// This is the XML string form of the ECS absorbed power matrix, and setting it replaces
        /// the generator's Pabs_ECS.
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs { get => new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); set => Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }

        ///// <summary>
        ///// Données des performances en Pauxpc en Ecs.
        ///// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en ECS", Value = "0", Min = "0", Unit = "kW"), RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ecs { get => Generateur_Thermo_DS.Paux_pc_Ecs; set => Generateur_Thermo_DS.Paux_pc_Ecs = value; }

        /// <summary>
        /// This is the XML string form of the ECS auxiliary power matrix. As in heating, the matrix
        /// string also has DataMember.
        /// </summary>
        [DataMember(Name = "Paux_pc_Ecs")]
        [XmlElement("Paux_pc_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_ECS_DTO { get => new Outils_Data().ConvertDouble2DArrayToString(Paux_pc_Ecs); set => Paux_pc_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Données des performances en COR en Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs { get => Generateur_Thermo_DS.COR_Ecs; set => Generateur_Thermo_DS.COR_Ecs = value; }


        /// <summary>
        /// This is the XML string form of the ECS indicator matrix. The editor limits its cell
        /// values to 0..2, the same as in heating.
        /// </summary>
        [XmlElement("COR_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ecs { get => new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); set => COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }

        /// <summary>
        /// Statut de la valeur pivot du GUE en ecs.
        /// </summary>

        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_ECS { get => Generateur_Thermo_DS.Statut_Val_Pivot_ECS; set => Generateur_Thermo_DS.Statut_Val_Pivot_ECS = value; }

        /// <summary>
        /// Donnée de la valeur pivot du GUE en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée du GUE en mode ECS", Value = "0", Min = "0")]

        public double Val_GUE_ECS { get => Generateur_Thermo_DS.Val_GUE_ECS; set => Generateur_Thermo_DS.Val_GUE_ECS = value; }

        /// <summary>
        /// Donnée de la valeur pivot du Pabs en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0", Unit = "kW")]
        public double Val_Pabs_Ecs { get => Generateur_Thermo_DS.Val_Pabs_ECS; set => Generateur_Thermo_DS.Val_Pabs_ECS = value; }

        /// <summary>
        /// Donnée de la valeur pivot du Pauxpc en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en mode ECS", Value = "0", Min = "0", Unit = "kW")]
        [DataMember]
        public double Val_Paux_pc_ECS { get => Generateur_Thermo_DS.Val_Paux_pc_ECS; set => Generateur_Thermo_DS.Val_Paux_pc_ECS = value; }

        /// <summary>
        /// This property starts the ECS operating-limit section. It has the same bounds as heating:
        /// the maximum downstream temperature is at least 0 °C, and the minimum upstream
        /// temperature has no lower bound.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement en mode ECS")]
        /// <summary>
        /// Statut de la limite des températures des sources en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs { get => Generateur_Thermo_DS.Lim_Theta_ECS; set => Generateur_Thermo_DS.Lim_Theta_ECS = value; }

        /// <summary>
        /// Donnée de la valeur de Theta_Max_Av en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Value = "0", Min = "0", Unit = "°C")]
        public double Theta_Max_Av_Ecs { get => Generateur_Thermo_DS.Theta_Max_Av_ECS; set => Generateur_Thermo_DS.Theta_Max_Av_ECS = value; }

        /// <summary>
        /// Donnée de la valeur de Theta_Min_Am en Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Value = "0", Unit = "°C")]
        public double Theta_Min_Am_Ecs { get => Generateur_Thermo_DS.Theta_Min_Am_ECS; set => Generateur_Thermo_DS.Theta_Min_Am_ECS = value; }


        /// <summary>
        /// This property starts the part-load section. Every property from here on has DataMember,
        /// unlike most of the full-load properties above. Most of these values are labelled as
        /// heating values, and no ECS counterparts appear in this class.
        /// </summary>
        [RentaRo_Group("Paramètres de fonctionnement à charge partielle")]
        /// <summary>
        /// Statut des données de fonctionnement en Chauffage (déclarées ou valeurs par défaut)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur_Ch { get => Generateur_Thermo_DS.Statut_Bruleur_Ch; set => Generateur_Thermo_DS.Statut_Bruleur_Ch = value; }

        /// <summary>
        /// Mode de fonctionnement du brûleur en Chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en chauffage", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch { get => Generateur_Thermo_DS.Fonctionnement_Bruleur_Ch; set => Generateur_Thermo_DS.Fonctionnement_Bruleur_Ch = value; }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu, en Chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get => Generateur_Thermo_DS.LRcontmin_Ch; set => Generateur_Thermo_DS.LRcontmin_Ch = value; }


        /// <summary>
        /// Correction du GUE en fonction de LRcontmin en Chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get => Generateur_Thermo_DS.CCP_LRcontmin_Ch; set => Generateur_Thermo_DS.CCP_LRcontmin_Ch = value; }


        /// <summary>
        /// Typologie de l'émission Ch.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission en chauffage", Value = "0")]
        public E_Emetteur Typo_Emetteur_Ch { get => Generateur_Thermo_DS.Typo_Emetteur_Ch; set => Generateur_Thermo_DS.Typo_Emetteur_Ch = value; }


        /// <summary>
        /// Statut de l'Echangeur Eau Chauffage ou Fumée.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur { get => Generateur_Thermo_DS.Statut_Echangeur; set => Generateur_Thermo_DS.Statut_Echangeur = value; }

        /// <summary>
        /// Donée de déclaration de l'Echangeur Eau Chauffage ou Fumée.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee { get => Generateur_Thermo_DS.Echangeur_Eau_Ch_Fumee; set => Generateur_Thermo_DS.Echangeur_Eau_Ch_Fumee = value; }

        /// <summary>
        /// Statut des autres données.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch { get => Generateur_Thermo_DS.Statut_Autres_Donnees_Ch; set => Generateur_Thermo_DS.Statut_Autres_Donnees_Ch = value; }

        /// <summary>
        /// Rendement de combustion sur PCI en Chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en chauffage (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp { get => Generateur_Thermo_DS.Rdt_Comp; set => Generateur_Thermo_DS.Rdt_Comp = value; }

        /// <summary>
        /// Donnée de la valeur des pertes de la machine durant les phases arrêt en chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt en chauffage", Value = "0", Min = "0", Unit = "W")]
        public double Pertes_40deg { get => Generateur_Thermo_DS.Pertes_40deg; set => Generateur_Thermo_DS.Pertes_40deg = value; }

        /// <summary>
        /// Donnée de la valeur des puissances d’auxiliaires à charge nulle en chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Unit = "W")]
        public double Paux0 { get => Generateur_Thermo_DS.Paux0; set => Generateur_Thermo_DS.Paux0 = value; }

    }
}
