/*
 * Holds the input data for an electric, thermodynamic domestic hot water (Ecs) tank source and
 * keeps none of it in fields of its own. The constructor creates a non-reversible electric
 * thermodynamic generator in the inherited field m_generateur and sets its mode to ECS. Every
 * property then reads and writes straight through to that generator via M_Generateur, so this
 * object and its generator always share one state. Attributes on each property feed the data
 * contract serializer, the XML serializer and the RentaRo editing metadata. The three matrices are
 * kept out of XML and are written instead as strings through their _DTO companions.
 */
using System;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
using System.ComponentModel;

namespace RE2020
{
    /// <summary>
    /// Classe contenant les que les donnees 
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Elec))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec")]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_Elec : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// Builds the generator first, because every property below dereferences M_Generateur and
        /// would throw a NullReferenceException if it were null.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Elec()
        {
            // M_Generateur reads m_generateur with an "as" cast, so it only returns a non-null
            // object while the field holds this exact generator type or a subtype of it.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Goes through M_Generateur after the assignment above, so this step depends on the
            // order of the two lines; it fixes the operating mode to Ecs for every new instance,
            // and deserialized values are then written onto this same generator.
            this.M_Generateur.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;
        }

        #region Donnees et Parametres

        /// <summary>
        /// Propriete des donnees et parametres Generateur 
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Elec_NonReversible M_Generateur  { get { return m_generateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible; } }

        /// <summary>
        /// recupere de la position du pivot
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            // Read-only and marked XmlIgnore, so the pivot position is never read back from XML;
            // it is whatever the generator currently reports.
            get
            {
                return M_Generateur.PositionValeurPivot;
            }
        }

        /// <summary>
        /// The Min of 1 and the default of 1 in the attribute are editing metadata only; the setter
        /// hands any int, including 0 or negatives, straight to the generator.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return M_Generateur.Idpriorite_Ecs; }
            set { M_Generateur.Idpriorite_Ecs = value; }
        }

        /// <summary>
        /// Overrides the base property so that the count of identical generators is kept on the
        /// generator object, not on the source.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return M_Generateur.Rdim; }
            set { M_Generateur.Rdim = value; }
        }
        
        [DataMember]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement ECS", Value = "1")]
        public E_Systeme_Thermodynamique_Ecs Sys_Thermo_Ecs
        {
            get { return M_Generateur.Sys_Thermo_Ecs; }
            set { M_Generateur.Sys_Thermo_Ecs = value; }
        }

        /// <summary>
        /// Has no DataMember, so the data contract serializer skips it; being public with a getter
        /// and setter, it is still written by the XML serializer unless a base-class rule says
        /// otherwise.
        /// </summary>
        [RentaRo_Link( Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        public int Id_Groupe
        {
            get { return M_Generateur.Id_Groupe; }
            set { M_Generateur.Id_Groupe = value; }
        }

        /// <summary>
        /// Identifiant de la source amont
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont 
        {
            // Same storage rule as Id_Groupe: the overriding accessors redirect the upstream
            // source identifier to the generator, and there is no DataMember on it.
            get { return M_Generateur.Id_Source_Amont; }
            set { M_Generateur.Id_Source_Amont = value; }
        }

        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee
        {
            get { return M_Generateur.Statut_Donnee; }
            set { M_Generateur.Statut_Donnee = value; }
        }

        /// <summary>
        /// Each air/eau, air extrait, air ambiant, eau de nappe, eau glycolée and sol pair below
        /// selects temperature sets through enums. Each one is stored independently on the
        /// generator, so setting one family does not reset the others.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get { return M_Generateur.Theta_Aval_Air_Eau_Ecs; }
            set { M_Generateur.Theta_Aval_Air_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get { return M_Generateur.Theta_Amont_Air_Eau_Ecs; }
            set { M_Generateur.Theta_Amont_Air_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            get { return M_Generateur.Theta_Aval_Air_Extrait_Eau_Ecs; }
            set { M_Generateur.Theta_Aval_Air_Extrait_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            get { return M_Generateur.Theta_Amont_Air_Extrait_Eau_Ecs; }
            set { M_Generateur.Theta_Amont_Air_Extrait_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air ambiant/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Air_Ambiant_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs
        {
            get { return M_Generateur.Theta_Aval_Air_Ambiant_Eau_Ecs; }
            set { M_Generateur.Theta_Aval_Air_Ambiant_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air ambiant/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs
        {
            get { return M_Generateur.Theta_Amont_Air_Ambiant_Eau_Ecs; }
            set { M_Generateur.Theta_Amont_Air_Ambiant_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get { return M_Generateur.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
            set { M_Generateur.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get { return M_Generateur.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set { M_Generateur.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get { return M_Generateur.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
            set { M_Generateur.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            get { return M_Generateur.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
            set { M_Generateur.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get { return M_Generateur.Theta_Amont_Sol_Eau_Ecs; }
            set { M_Generateur.Theta_Amont_Sol_Eau_Ecs = value; }
        }
        
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            get { return M_Generateur.Theta_Aval_Sol_Eau_Ecs; }
            set { M_Generateur.Theta_Aval_Sol_Eau_Ecs = value; }
        }


        /// <summary>
        /// XmlIgnore keeps the raw two-dimensional array out of XML, since the XML serializer
        /// cannot handle multidimensional arrays; the XML element named Performance is produced by
        /// Performance_DTO instead.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0" , Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[, ] Performance
        {
            get { return M_Generateur.Performance; }
            set { M_Generateur.Performance = value; }
        }

        /// <summary>
        /// DTO PVS3
        /// </summary>
        [XmlElement("Performance")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO
        {
            // Each get converts the whole current matrix to text with a fresh Outils_Data helper,
            // and each set parses the text and replaces the generator's whole matrix rather than
            // editing cells. The text format belongs to Outils_Data.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Performance); }
            set { this.Performance = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Absorbed power at full load, in kW, laid out as a matrix like Performance and reaching
        /// XML only through Pabs_DTO.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[, ] Pabs
        {
            get { return M_Generateur.Pabs; }
            set { M_Generateur.Pabs = value; }
        }

        /// <summary>
        /// DTO NORMES_XML
        /// </summary>
        [XmlElement("Pabs")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO
        {
            // Same round trip as Performance_DTO: the XML element Pabs maps to this string, and
            // assigning it swaps in a newly parsed matrix on the generator.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs); }
            set { this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Each cell flags how the matching performance value is backed. Per the title, 1 means
        /// certified and 2 means justified, and the metadata range is 0 to 2.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[, ] COR
        {
            get { return M_Generateur.COR; }
            set { M_Generateur.COR = value; }
        }

        /// <summary>
        /// DTO NORMES_XML
        /// </summary>
        [XmlElement("COR")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO
        {
            // XML carries COR only through this string, and the conversion follows the same
            // Outils_Data path as the other two matrices.
            get { return new Outils_Data().ConvertDouble2DArrayToString(this.COR); }
            set { this.COR = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Per its title, 1 marks a declared pivot value and 2 a default one; Val_Cop and Val_Pabs
        /// below hold the pivot COP and absorbed power (kW) themselves.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot
        {
            get { return M_Generateur.Statut_Val_Pivot; }
            set { M_Generateur.Statut_Val_Pivot = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "0", Min = "0")]
        public double Val_Cop
        {
            get { return M_Generateur.Val_Cop; }
            set { M_Generateur.Val_Cop = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs
        {
            get { return M_Generateur.Val_Pabs; }
            set { M_Generateur.Val_Pabs = value; }
        }
        #endregion

        #region Fonctionnement à charge partielle

        /// <summary>
        /// Lim_Theta chooses whether the source temperature limits stop the machine; Theta_Max_Av
        /// and Theta_Min_Am give those limits in °C.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta
        {
            get { return M_Generateur.Lim_Theta; }
            set { M_Generateur.Lim_Theta = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            get { return M_Generateur.Theta_Max_Av; }
            set { M_Generateur.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Unlike Theta_Max_Av, no Min is declared here, so the metadata accepts a negative
        /// upstream limit such as -15 °C.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            get { return M_Generateur.Theta_Min_Am; }
            set { M_Generateur.Theta_Min_Am = value; }
        }

        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Valeur_Declaree_Defaut
        {
            // Chooses between declared and default values for part-load behaviour; the matching
            // figures are the properties that follow, all held on the generator.
            get { return M_Generateur.Valeur_Declaree_Defaut; }
            set { M_Generateur.Valeur_Declaree_Defaut = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur
        {
            get { return M_Generateur.Fonctionnement_Compresseur; }
            set { M_Generateur.Fonctionnement_Compresseur = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu
        {
            get { return M_Generateur.Statut_Fonctionnement_Continu; }
            set { M_Generateur.Statut_Fonctionnement_Continu = value; }
        }

        /// <summary>
        /// A load ratio between 0 and 1. For example, 0.3 means continuous operation down to 30 %
        /// of full load, and CCP_LRcontmin (0 to 2) is the performance correction at that ratio.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            get { return M_Generateur.LRcontmin; }
            set { M_Generateur.LRcontmin = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin
        {
            get { return M_Generateur.CCP_LRcontmin; }
            set { M_Generateur.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Its default in the metadata is 0, while the other status properties in this file default
        /// to 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut du Taux", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux
        {
            get { return M_Generateur.Statut_Taux; }
            set { M_Generateur.Statut_Taux = value; }
        }

        /// <summary>
        /// A fraction between 0 and 1. For example, 0.05 means the auxiliaries draw 5 % of the
        /// total electric power.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Value = "0", Min = "0", Max = "1")]
        public double Taux
        {
            get { return M_Generateur.Taux; }
            set { M_Generateur.Taux = value; }
        }

        /// <summary>
        /// The emitter typology is passed to the generator along with the rest of the part-load
        /// settings.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            get { return M_Generateur.Typo_Emetteur; }
            set { M_Generateur.Typo_Emetteur = value; }
        }
        #endregion
        
    }
}
