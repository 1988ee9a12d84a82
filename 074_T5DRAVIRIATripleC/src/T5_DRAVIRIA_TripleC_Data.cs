/*
 * Holds the input data of a thermodynamic generator that serves heating, domestic hot water (ECS)
 * and, optionally, cooling, and exports it through MEF as an IData_Source_Ballon_Base_Extension.
 * Each service has the same layout: a data status, enum ids that choose the upstream and
 * downstream temperature sets, three matrices (performance, absorbed power, certification flags),
 * pivot values, and source temperature limits. XmlSerializer cannot write double[,] values, so
 * each matrix is marked XmlIgnore and is carried in XML by a hidden string property that converts
 * through Outils_Data.InstancePartagee. The operating type reported to the generator interface is
 * derived from ModeTripleC rather than stored.
 */
using RentaRo;
using RT2012.Extensions;
using System;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_DRAVIRIA_Triple_C
{
    /// <summary>
    /// Définition des données d'entrée du générateur/IEPV
    /// </summary>
    [XmlRoot("T5_DRAVIRIA_TripleC")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    public class T5_DRAVIRIA_TripleC_Data
        : Data_Object_Base,
        IData_Service_Chauffage,        //Chauffage
        IData_Service_ECS,              //ECS
        IData_Service_Refroidissement,  //Refroidissement
        IData_Generateur_Thermodynamique,
        IData_Source_Ballon_Base_Extension
    {
        /// <summary>
        /// Mode de fonction du TripleC
        /// </summary>
        [RentaRo_Group("Paramètres")]
        [RentaRo_Property(Title = "Mode de fonctionnement du Triple C (avec ou sans refroidissement)", Value = "0", Min = "0")]
        public E_Mode_TripleC ModeTripleC { get; set; }

        /// <summary>
        /// Count of identical generators. The attribute gives 1 as both its default and its
        /// minimum, so a value of zero is outside the declared range.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public int Rdim { get; set; }

        /// <summary>
        /// The three priority indices share one layout: default 1 and minimum 1, with no upper
        /// bound declared.
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr { get; set; }

        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get; set; }

        /// <summary>
        /// Stores only the integer identifier of the upstream source. The RentaRo_Link path tells
        /// the editor where in the project tree that identifier is resolved.
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }



        #region "Données pour le CHAUFFAGE "

        /// <summary>
        /// The declared range 1–2 leaves out Sans_objet (0). That leaves a choice between certified
        /// or measured values (1) and none (2). The XmlEnum names write these as "1" and "2".
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "1", Min = "1", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get; set; }


        /// <summary>
        /// Each id selects a set of downstream air temperatures. For example, 3 means 25 / 20 / 15
        /// °C, and 5 adds 10 and 5 °C. The range 1–5 excludes Sans_objet.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval en fonctionnement chauffage", Value = "1", Min = "1", Max = "5")]
        public E_Temperatures_Aval_Air_Air_Ch Theta_Aval_Air_Air_Ch { get; set; }


        /// <summary>
        /// Upstream counterpart of the previous id. For example, 2 means −7 / 7 °C and 5 means −15
        /// / −7 / 2 / 7 / 20 °C.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont en fonctionnement chauffage", Value = "1", Min = "1", Max = "5")]
        public E_Temperatures_Amont_Air_Air_Ch Theta_Amont_Air_Air_Ch { get; set; }


        /// <summary>
        /// XmlIgnore is needed because XmlSerializer throws on multidimensional arrays. The matrix
        /// reaches XML only through Performance_DTO_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Performance_Ch { get; set; }

        /// <summary>
        /// The XmlElement name reuses "Performance_Ch", so the XML element carries the matrix's
        /// name while the string form stays hidden from property grids and IntelliSense.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            // Converts the current matrix to text on every read. Nothing is cached, so a change to
            // Performance_Ch shows up at the next serialization.
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Performance_Ch); }
            // Replaces the whole matrix with a newly parsed one. Deserialization fills
            // Performance_Ch only through this setter.
            set { Performance_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Absorbed power at full load, in kW. It is persisted the same way as Performance_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Ch { get; set; }

        /// <summary>
        /// String carrier for Pabs_Ch under the element name "Pabs_Ch". It follows the same
        /// read-convert and parse-replace pattern.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Flags are stored as doubles in the range 0–2. Per the title, 1 marks a certified cell
        /// and 2 a justified one.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Ch { get; set; }

        /// <summary>
        /// String carrier for COR_Ch. Like the other matrices, it is parsed into a new array when
        /// the XML is read.
        /// </summary>
        [XmlElement("COR_Ch")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        [RentaRo_Property(Title = "Statut de la valeur pivot en mode chauffage", Value = "1", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get; set; }


        /// <summary>
        /// Declared COP pivot value. Its default is 0, while the ECS and cooling pivots default to
        /// 1.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance COP lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch { get; set; }

        /// <summary>
        /// The declared range 0–2 covers every E_Lim_T member. 0 means no limit, 1 means the
        /// machine stops only when both source limits are reached, and 2 means it stops when either
        /// one is reached.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "0", Min = "0", Max = "2")]
        public E_Lim_T Lim_Theta_Ch { get; set; }


        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en mode chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get; set; }

        /// <summary>
        /// No Min is declared here, unlike the downstream maximum above, so negative upstream
        /// temperatures stay within range.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en mode chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get; set; }


        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch { get; set; }

        /// <summary>
        /// The range 1–2 excludes Sans_objet. 1 means continuous operation or on/off cycling, and 2
        /// means on/off cycling only.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1", Min = "1", Max = "2")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch { get; set; }


        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch { get; set; }

        /// <summary>
        /// A load fraction between 0 and 1. The default 0.4 means continuous operation holds down
        /// to 40 % of full load.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode chauffage", Value = "0.4", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get; set; }

        /// <summary>
        /// Correction factor applied at LRcontmin. The default 1 leaves performance unchanged, and
        /// the range allows values from 0 to 2.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en mode chauffage", Value = "1", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get; set; }


        [RentaRo_Property(Title = "Statut du Taux en mode chauffage", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch { get; set; }

        /// <summary>
        /// Share of total electrical power taken by auxiliaries. The default 0.04 means 4 %, so
        /// with 10 kW total, auxiliaries account for 0.4 kW.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en mode chauffage", Value = "0.04", Min = "0", Max = "1")]
        public double Taux_Ch { get; set; }

        #endregion


        #region "Données pour l'ECS "

        /// <summary>
        /// ECS copy of the heating status, with the same 1–2 range that excludes Sans_objet.
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1", Min = "1", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get; set; }


        /// <summary>
        /// Selects downstream water temperatures. For example, 2 means 45 / 35 °C and 3 adds 25 °C.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval en fonctionnement d'Ecs", Value = "1", Min = "1", Max = "5")]
        public E_Temperatures_Aval_Air_Eau_ECS Theta_Aval_Air_Eau_Ecs { get; set; }


        /// <summary>
        /// Selects upstream air temperatures. For example, 2 means 7 / 2 °C.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont en fonctionnement d'Ecs", Value = "1", Min = "1", Max = "5")]
        public E_Temperatures_Amont_Air_Eau_ECS Theta_Amont_Air_Eau_Ecs { get; set; }


        /// <summary>
        /// Same persistence pattern as the heating matrices. This one is hidden from XML and
        /// carried by Performance_DTO_Ecs.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Performance_Ecs { get; set; }

        /// <summary>
        /// String carrier for Performance_Ecs under its own element name.
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Performance_Ecs); }
            set { Performance_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Ecs { get; set; }

        /// <summary>
        /// String carrier for Pabs_Ecs. It converts on each read and replaces the array on each
        /// write.
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pabs_Ecs); }
            set { Pabs_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Ecs { get; set; }

        /// <summary>
        /// String carrier for COR_Ecs, with cells 1 and 2 carrying the same meaning as in COR_Ch.
        /// </summary>
        [XmlElement("COR_Ecs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(COR_Ecs); }
            set { COR_Ecs = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        [RentaRo_Property(Title = "Statut de la valeur pivot en fonctionnement ECS", Value = "1", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get; set; }


        /// <summary>
        /// Declared ECS COP pivot, with a default of 1 and a minimum of 0.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance COP lorsqu’il n’y a pas de performance certifiée ou justifiée en fonctionnement ECS", Value = "1", Min = "0")]
        public double Val_Cop_Ecs { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée en fonctionnement ECS", Unit = "kW", Value = "1", Min = "0")]
        public double Val_Pabs_Ecs { get; set; }

        /// <summary>
        /// Uses the same E_Lim_T meanings as heating, but defaults to 1, so the machine stops only
        /// when both limits are reached.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Ecs", Value = "1", Min = "0", Max = "2")]
        public E_Lim_T Lim_Theta_Ecs { get; set; }


        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner en fonctionnement ECS", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get; set; }

        /// <summary>
        /// Explicitly unbounded in both directions through the "-infini" and "+infini" strings.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en fonctionnement ECS", Unit = "°C", Value = "0", Min = "-infini", Max = "+infini")]
        public double Theta_Min_Am_Ecs { get; set; }
        #endregion


        #region "Données pour le Refroidissement "
        /// <summary>
        /// Cooling copy of the data status, range 1–2.
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existence des valeurs de performance certifiées ou mesurées en Refroidissement", Value = "1", Min = "1", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr { get; set; }


        /// <summary>
        /// Selects downstream temperatures for cooling. For example, 2 means 22 / 27 °C and 4 means
        /// 22 / 27 / 32 / 37 °C.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval en mode Refroidissement", Value = "1", Min = "1", Max = "5")]
        public E_Temperatures_Aval_Air_Air_Fr Theta_Aval_Air_Air_Fr { get; set; }


        /// <summary>
        /// Selects upstream temperatures for cooling. For example, 3 means 15 / 25 / 35 °C.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont en mode Refroidissement", Value = "1", Min = "1", Max = "5")]
        public E_Temperatures_Amont_Air_Air_Fr Theta_Amont_Air_Air_Fr { get; set; }


        /// <summary>
        /// Cooling performance matrix (EER), persisted through Performance_DTO_Fr.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (EER) en Refroidissement", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Performance_Fr { get; set; }

        /// <summary>
        /// String carrier for Performance_Fr under the element name "Performance_Fr".
        /// </summary>
        [XmlElement("Performance_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Fr
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Performance_Fr); }
            set { Performance_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }

        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Fr { get; set; }

        /// <summary>
        /// String carrier for Pabs_Fr, using the same conversion pair as the other matrices.
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Fr
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(Pabs_Fr); }
            set { Pabs_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Fr { get; set; }

        /// <summary>
        /// String carrier for COR_Fr, parsed into a new array on deserialization.
        /// </summary>
        [XmlElement("COR_Fr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Fr
        {
            get { return Outils_Data.InstancePartagee.ConvertDouble2DArrayToString(COR_Fr); }
            set { COR_Fr = Outils_Data.InstancePartagee.ConvertStringToDouble2DArray(value); }
        }


        [RentaRo_Property(Title = "Statut de la valeur pivot en mode refroidissement", Value = "1", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr { get; set; }


        /// <summary>
        /// Declared EER pivot, with a default of 1 and a minimum of 0.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance EER lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "1", Min = "0")]
        public double Val_Cop_Fr { get; set; }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée en mode refroidissement", Unit = "kW", Value = "1", Min = "0")]
        public double Val_Pabs_Fr { get; set; }

        /// <summary>
        /// Defaults to 0, meaning no source temperature limit in cooling.
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0", Min = "0", Max = "2")]
        public E_Lim_T Lim_Theta_Fr { get; set; }


        /// <summary>
        /// In cooling, the limits reverse compared with heating: a minimum downstream value and a
        /// maximum upstream value.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Min_Av_Fr { get; set; }

        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am_Fr { get; set; }


        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1", Min = "1", Max = "2")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr { get; set; }

        /// <summary>
        /// The range 1–2 excludes Sans_objet, with the same meanings as
        /// Fonctionnement_Compresseur_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode froid", Value = "1", Min = "1", Max = "2")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr { get; set; }


        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode froid", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr { get; set; }

        /// <summary>
        /// Default 0.4 means continuous operation in cooling holds down to 40 % load.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode froid", Value = "0.4", Min = "0", Max = "1")]
        public double LRcontmin_Fr { get; set; }

        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en mode froid", Value = "1", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr { get; set; }


        [RentaRo_Property(Title = "Statut du Taux en mode froid", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr { get; set; }

        /// <summary>
        /// Default 0.04 means auxiliaries account for 4 % of total electrical power in cooling.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en mode froid", Value = "0.04", Min = "0", Max = "1")]
        public double Taux_Fr { get; set; }
        #endregion

        /// <summary>
        /// Adds nothing to the base initialization. Any property the base does not set starts at
        /// its C# default, so the enums start at 0 and the matrices start as null.
        /// </summary>
        public T5_DRAVIRIA_TripleC_Data() : base() { }
        ~T5_DRAVIRIA_TripleC_Data() { }


        #region "Interface IData_Generateur_Thermodynamique générateurs Thermo"

        /// <summary>
        /// Définition du statut de la température aval maxi en fonction de l'existance ou non de performance
        /// </summary>
        public double Theta_max_av_IGen { get; set; }

        /// <summary>
        /// Définition de l'Id de fluide réseau aval
        /// </summary>
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval => E_Id_Fluide.Eau;

        /// <summary>
        /// Définition du statut de la température aval mini en fonction de l'existance ou non de performance
        /// </summary>
        public double Theta_min_av_IGen { get; set; }


        /// <summary>
        /// Fixed to air and computed, so it is excluded from XML, like Id_Fl_Aval.
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont => RT_Id_Fl_Amont.Air;

        /// <summary>
        /// Définition du type de fonctionnement du générateur
        /// </summary>
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Derived on every read and not stored. Changing ModeTripleC immediately changes the
            // reported operating type.
            get
            {
                // Only Sans_refroidissement drops cooling, leaving heating and ECS.
                if (ModeTripleC == E_Mode_TripleC.Sans_refroidissement)
                    return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
                // Any other value, including Avec_refroidissement or a cast integer outside the
                // enum, reports heating, cooling and ECS together.
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS;
            }
        }

        #endregion
    }
}
