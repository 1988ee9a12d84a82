/*
 * Presents a gas-fired thermodynamic generator working in double service (heating and ECS) as a
 * tank base source. The source stores none of its own settings. The constructor installs a
 * double-service generator in the inherited m_generateur field, and every public property reads
 * from and writes to that generator through the private Generateur_Thermo_DS cast. Scalars and
 * enums forward directly. Each two-dimensional performance matrix is hidden from XML and paired
 * with a string property, converted through Outils_Data on every get and set, so matrices survive
 * XML round trips. Only members marked DataMember take part in data-contract serialization.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.ComponentModel;
using System.ComponentModel.Composition;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// AutoDual and ProgId expose the class and its members to COM clients. DataContract makes
    /// data-contract serialization opt-in, so members without DataMember are skipped there. XmlRoot
    /// fixes the XML root element name. Export registers the class with MEF under
    /// IRT_Data_Source_Ballon_Base, so it can be discovered as an implementation of that contract.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService"), DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        #region Constructors
        /// <summary>
        /// base() runs before this body, so any generator set up by the base constructor is
        /// replaced by the assignment below. Every property in this class depends on m_generateur
        /// holding the double-service generator type.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService() : base()
        {
            // Each instance gets its own fresh generator, so the forwarding properties read and
            // write this object's own settings.
            this.m_generateur = new RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService();
        }
        #endregion

        #region Private properties
        /// <summary>
        /// This is the one typed entry point to the shared m_generateur field. All public accessors
        /// below go through it rather than keeping copies of any value.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService Generateur_Thermo_DS
        {
            get
            {
                // The as cast yields null rather than throwing when m_generateur holds another
                // type. Every accessor would then fail with NullReferenceException at its first
                // member access, not at this line.
                return this.m_generateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_DoubleService;
            }
        }
        #endregion

        #region Public properties

        #region Generalites

        /// <summary>
        /// Rdim overrides the base property so the count is stored on the generator. The attribute
        /// gives default 1 and minimum 1, but the setter does no checking, so 0 or a negative value
        /// reaches the generator unchanged.
        /// </summary>
        [RentaRo_Group("Généralités"), DataMember, RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim { get { return Generateur_Thermo_DS.Rdim; } set { Generateur_Thermo_DS.Rdim = value; } }

        /// <summary>
        /// Heating and ECS priorities are stored separately, so one machine can rank differently in
        /// each service. Both default to 1 with minimum 1 in their attributes.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get { return Generateur_Thermo_DS.Idpriorite_Ch; } set { Generateur_Thermo_DS.Idpriorite_Ch = value; } }

        [DataMember, RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs { get { return Generateur_Thermo_DS.Idpriorite_Ecs; } set { Generateur_Thermo_DS.Idpriorite_Ecs = value; } }

        /// <summary>
        /// RentaRo_Link ties this identifier to entries under projet/generation/source_amont. The
        /// value is stored as a plain int, and this setter does not check that the id exists.
        /// </summary>
        [DataMember, RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont { get { return Generateur_Thermo_DS.Id_Source_Amont; } set { Generateur_Thermo_DS.Id_Source_Amont = value; } }

        [DataMember, RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz { get { return Generateur_Thermo_DS.Combustible_Gaz; } set { Generateur_Thermo_DS.Combustible_Gaz = value; } }

        /// <summary>
        /// Unlike the members above, Sys_Thermo_ds has no DataMember. Data-contract output skips
        /// it, while XmlSerializer still writes it as element Sys_Thermo_ds because it is public
        /// and read-write.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement double service", Value = "1")]
        public E_Systeme_Thermodynamique_AbsoGaz_Double_Service Sys_Thermo_ds { get { return Generateur_Thermo_DS.Sys_Thermo_ds; } set { Generateur_Thermo_DS.Sys_Thermo_ds = value; } }
        #endregion

        #region Performances a pleine charge en mode chauffage

        /// <summary>
        /// Statut_Donnee_Ch and the heating temperature selectors after it are written to XML under
        /// their own property names and left out of data contracts. Renaming one changes its XML
        /// element name, so files saved earlier would no longer fill it on load.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge en mode chauffage"), RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch { get { return Generateur_Thermo_DS.Statut_Donnee_Ch; } set { Generateur_Thermo_DS.Statut_Donnee_Ch = value; } }

        /// <summary>
        /// The public name adds Haute_Temperature but forwards to the generator's
        /// Theta_Aval_Air_Eau_Ch. The public name is what appears in XML, so the two names cannot
        /// be aligned by renaming this property without affecting saved files.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_haute_temperature Theta_Aval_Air_Eau_Haute_Temperature_Ch { get { return Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch; } set { Generateur_Thermo_DS.Theta_Aval_Air_Eau_Ch = value; } }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau_Haute_Temperature_Ch { get { return Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch; } set { Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ch = value; } }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau_Ch { get { return Generateur_Thermo_DS.Theta_Aval_Eau_Eau_Ch; } set { Generateur_Thermo_DS.Theta_Aval_Eau_Eau_Ch = value; } }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ch { get { return Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ch; } set { Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ch = value; } }

        /// <summary>
        /// Like the air/water selector, this public name carries Haute_Temperature while the
        /// generator member Theta_Aval_Eau_Glycolee_Eau_Ch does not.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_glycolee_Eau_haute_temperature Theta_Aval_Eau_Glycolee_Eau_Haute_Temperature_Ch { get { return Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch; } set { Generateur_Thermo_DS.Theta_Aval_Eau_Glycolee_Eau_Ch = value; } }

        /// <summary>
        /// The upstream glycol selector uses the E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP enum,
        /// the same type used for the ECS glycol selector further down.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau_Haute_Temperature_Ch { get { return Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch; } set { Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ch = value; } }

        /// <summary>
        /// XmlSerializer cannot serialize a multidimensional array such as double[,], so XmlIgnore
        /// keeps this property out and GUE_DTO_Ch carries the same matrix as text. The public name
        /// Performance_Ch maps to the generator's GUE_Ch.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Coefficients de performances GUE en chauffage", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch { get { return Generateur_Thermo_DS.GUE_Ch; } set { Generateur_Thermo_DS.GUE_Ch = value; } }

        /// <summary>
        /// XmlElement("Performance_Ch") writes the string under the matrix's name rather than
        /// GUE_DTO_Ch, so saved files show Performance_Ch. Browsable(false) and
        /// EditorBrowsable(Never) hide this plumbing from property grids and IntelliSense.
        /// </summary>
        [XmlElement("Performance_Ch"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_DTO_Ch
        {
            // Each read builds the text from the current matrix with a new Outils_Data. Nothing is
            // cached, so the output reflects the generator at the moment of serialization.
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Performance_Ch);
            }
            // On XML load this setter parses the text and assigns the result through
            // Performance_Ch. Whatever ConvertStringToDouble2DArray returns, including for empty
            // text, becomes the generator's GUE_Ch as is.
            set
            {
                Outils_Data outils = new Outils_Data();
                Performance_Ch = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Pabs_Ch is in kW, whereas Pertes_40deg and Paux0 near the end are in W, so combining
        /// them needs a factor of 1000.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch { get { return Generateur_Thermo_DS.Pabs_Ch; } set { Generateur_Thermo_DS.Pabs_Ch = value; } }

        /// <summary>
        /// Same string round trip as GUE_DTO_Ch, pinned by XmlElement to the element name Pabs_Ch.
        /// </summary>
        [XmlElement("Pabs_Ch"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Pabs_Ch);
            }
            set
            {
                Outils_Data outils = new Outils_Data();
                Pabs_Ch = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Like Performance_Ch and Pabs_Ch, this matrix has no DataMember, since data-contract
        /// serialization does not support double[,]. XML uses the string in Paux_pc_Ch_DTO.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ch { get { return Generateur_Thermo_DS.Paux_pc_Ch; } set { Generateur_Thermo_DS.Paux_pc_Ch = value; } }

        /// <summary>
        /// Here _DTO comes last in the property name, unlike GUE_DTO_Ch. On disk only the
        /// XmlElement name Paux_pc_Ch counts, so the C# name can change but the attribute string
        /// must stay.
        /// </summary>
        [XmlElement("Paux_pc_Ch"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_Ch_DTO
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Paux_pc_Ch);
            }
            set
            {
                Outils_Data outils = new Outils_Data();
                Paux_pc_Ch = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Cells are codes bounded 0 to 2, where the title gives 1 for certified and 2 for
        /// justified. They are kept as double like the other matrices so the same string conversion
        /// serves all of them.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch { get { return Generateur_Thermo_DS.COR_Ch; } set { Generateur_Thermo_DS.COR_Ch = value; } }

        /// <summary>
        /// Text form of COR_Ch under element name COR_Ch, using the same conversion pair as the
        /// other matrices.
        /// </summary>
        [XmlElement("COR_Ch"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(COR_Ch);

            }
            set
            {
                Outils_Data outils = new Outils_Data();
                COR_Ch = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Per its title, 1 marks a declared pivot value and 2 a default one. Val_GUE_Ch and
        /// Val_Pabs_Ch below hold the declared values, and neither they nor this status carry
        /// DataMember, so they travel only through XML.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get { return Generateur_Thermo_DS.Statut_Val_Pivot_Ch; } set { Generateur_Thermo_DS.Statut_Val_Pivot_Ch = value; } }

        [RentaRo_Property(Title = "Valeur pivot déclarée du GUE en chauffage ", Value = "0", Min = "0")]
        public double Val_GUE_Ch { get { return Generateur_Thermo_DS.Val_GUE_Ch; } set { Generateur_Thermo_DS.Val_GUE_Ch = value; } }

        /// <summary>
        /// Per its title, this pivot absorbed power applies when no certified or justified
        /// performance exists. It is in kW like the Pabs_Ch matrix.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch { get { return Generateur_Thermo_DS.Val_Pabs_Ch; } set { Generateur_Thermo_DS.Val_Pabs_Ch = value; } }

        /// <summary>
        /// Among the heating pivot members, only Val_Paux_pc_Ch is marked DataMember, so it alone
        /// appears in data-contract output.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en chauffage", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc_Ch { get { return Generateur_Thermo_DS.Val_Paux_pc_Ch; } set { Generateur_Thermo_DS.Val_Paux_pc_Ch = value; } }
        #endregion

        #region Temperatures limites de fonctionnement en mode chauffage

        /// <summary>
        /// Lim_Theta_Ch selects whether source temperature limits stop the machine. Theta_Max_Av_Ch
        /// and Theta_Min_Am_Ch below give those limits in °C.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement en mode chauffage"), RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch { get { return Generateur_Thermo_DS.Lim_Theta_Ch; } set { Generateur_Thermo_DS.Lim_Theta_Ch = value; } }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch { get { return Generateur_Thermo_DS.Theta_Max_Av_Ch; } set { Generateur_Thermo_DS.Theta_Max_Av_Ch = value; } }

        /// <summary>
        /// Unlike Theta_Max_Av_Ch, no Min is declared here, so an upstream limit such as -15 °C
        /// stays within the attribute's bounds.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch { get { return Generateur_Thermo_DS.Theta_Min_Am_Ch; } set { Generateur_Thermo_DS.Theta_Min_Am_Ch = value; } }
        #endregion

        #region Performances a pleine charge en mode ECS

        /// <summary>
        /// The ECS group mirrors heating, but it has one downstream selector, Theta_Aval_ECS, and
        /// no separate downstream selectors for water or glycol machines.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge en mode ECS"), RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get { return Generateur_Thermo_DS.Statut_Donnee_Ecs; } set { Generateur_Thermo_DS.Statut_Donnee_Ecs = value; } }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Aval_ECS Theta_Aval_ECS { get { return Generateur_Thermo_DS.Theta_Aval_ECS; } set { Generateur_Thermo_DS.Theta_Aval_ECS = value; } }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau_Haute_Temperature_Ecs { get { return Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs; } set { Generateur_Thermo_DS.Theta_Amont_Air_Eau_Ecs = value; } }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau_Ecs { get { return Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ecs; } set { Generateur_Thermo_DS.Theta_Amont_Eau_Eau_Ecs = value; } }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public E_Temperatures_Amont_Eau_Glycolee_Eau_GAHP Theta_Amont_Eau_Glycolee_Eau_Haute_Temperature_Ecs { get { return Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs; } set { Generateur_Thermo_DS.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; } }


        /// <summary>
        /// Maps to the generator's GUE_ECS, with uppercase ECS. XmlIgnore applies for the same
        /// reason as Performance_Ch, and GUE_DTO_Ecs carries the text.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Coefficients de performance GUE en mode ECS", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs { get { return Generateur_Thermo_DS.GUE_ECS; } set { Generateur_Thermo_DS.GUE_ECS = value; } }

        /// <summary>
        /// XML element Performance_Ecs holds the ECS GUE matrix as text. The getter and setter work
        /// like those of GUE_DTO_Ch.
        /// </summary>
        [XmlElement("Performance_Ecs"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string GUE_DTO_Ecs
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Performance_Ecs);
            }
            set
            {
                Outils_Data outils = new Outils_Data();
                Performance_Ecs = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// ECS absorbed power matrix in kW, forwarding to the generator's Pabs_ECS. Pabs_DTO_Ecs
        /// below gives it an XML form.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs { get { return Generateur_Thermo_DS.Pabs_ECS; } set { Generateur_Thermo_DS.Pabs_ECS = value; } }

        [XmlElement("Pabs_Ecs"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Pabs_Ecs);
            }
            set
            {
                Outils_Data outils = new Outils_Data();
                Pabs_Ecs = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Like Paux_pc_Ch, this matrix has no DataMember and an XML string form in
        /// Paux_pc_ECS_DTO.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en ECS", Unit = "kW", Value = "0", Min = "0"), RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ecs { get { return Generateur_Thermo_DS.Paux_pc_Ecs; } set { Generateur_Thermo_DS.Paux_pc_Ecs = value; } }

        /// <summary>
        /// The C# name uses ECS in capitals while the element name is Paux_pc_Ecs. Saved files use
        /// the attribute value, so both spellings must be kept as they are.
        /// </summary>
        [XmlElement("Paux_pc_Ecs"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Paux_pc_ECS_DTO
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(Paux_pc_Ecs);
            }
            set
            {
                Outils_Data outils = new Outils_Data();
                Paux_pc_Ecs = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Same 0 to 2 code range as COR_Ch, with 1 for certification and 2 for justification
        /// according to the title.
        /// </summary>
        [XmlIgnore, RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2"), RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs { get { return Generateur_Thermo_DS.COR_Ecs; } set { Generateur_Thermo_DS.COR_Ecs = value; } }

        /// <summary>
        /// Text form of COR_Ecs under element COR_Ecs, converted on every access like the other
        /// matrix strings.
        /// </summary>
        [XmlElement("COR_Ecs"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get
            {
                Outils_Data outils = new Outils_Data();
                return outils.ConvertDouble2DArrayToString(COR_Ecs);

            }
            set
            {
                Outils_Data outils = new Outils_Data();
                COR_Ecs = outils.ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// ECS counterpart of Statut_Val_Pivot_Ch: 1 for declared, 2 for default. It is XML-only
        /// because it lacks DataMember.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_ECS { get { return Generateur_Thermo_DS.Statut_Val_Pivot_ECS; } set { Generateur_Thermo_DS.Statut_Val_Pivot_ECS = value; } }

        [RentaRo_Property(Title = "Valeur pivot déclarée du GUE en mode ECS", Value = "0", Min = "0")]
        public double Val_GUE_ECS { get { return Generateur_Thermo_DS.Val_GUE_ECS; } set { Generateur_Thermo_DS.Val_GUE_ECS = value; } }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs { get { return Generateur_Thermo_DS.Val_Pabs_ECS; } set { Generateur_Thermo_DS.Val_Pabs_ECS = value; } }

        /// <summary>
        /// As in heating, this is the only ECS pivot member marked DataMember.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en mode ECS", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc_ECS { get { return Generateur_Thermo_DS.Val_Paux_pc_ECS; } set { Generateur_Thermo_DS.Val_Paux_pc_ECS = value; } }

        #endregion

        #region Temperatures limites de fonctionnement en mode ECS

        /// <summary>
        /// Forwards to the generator's Lim_Theta_ECS. The two limits below apply to ECS
        /// independently of the heating limits.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement en mode ECS"), RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs { get { return Generateur_Thermo_DS.Lim_Theta_ECS; } set { Generateur_Thermo_DS.Lim_Theta_ECS = value; } }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs { get { return Generateur_Thermo_DS.Theta_Max_Av_ECS; } set { Generateur_Thermo_DS.Theta_Max_Av_ECS = value; } }

        /// <summary>
        /// No Min is declared here either, so negative upstream limits fall within the attribute's
        /// bounds.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs { get { return Generateur_Thermo_DS.Theta_Min_Am_ECS; } set { Generateur_Thermo_DS.Theta_Min_Am_ECS = value; } }
        #endregion

        #region Parametres de fonctionnement à charge partielle
        /// <summary>
        /// Every member in this partial-load group carries DataMember, so unlike the full-load
        /// groups these values appear in data-contract output as well as in XML.
        /// </summary>
        [RentaRo_Group("Paramètres de fonctionnement à charge partielle"), DataMember, RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur_Ch { get { return Generateur_Thermo_DS.Statut_Bruleur_Ch; } set { Generateur_Thermo_DS.Statut_Bruleur_Ch = value; } }

        [DataMember, RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en chauffage", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch { get { return Generateur_Thermo_DS.Fonctionnement_Bruleur_Ch; } set { Generateur_Thermo_DS.Fonctionnement_Bruleur_Ch = value; } }

        /// <summary>
        /// A load ratio bounded 0 to 1 rather than a percentage; for example, 0.3 means 30 % of
        /// full load.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch { get { return Generateur_Thermo_DS.LRcontmin_Ch; } set { Generateur_Thermo_DS.LRcontmin_Ch = value; } }

        /// <summary>
        /// A correction applied at LRcontmin_Ch according to its title, bounded 0 to 2 by the
        /// attribute.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch { get { return Generateur_Thermo_DS.CCP_LRcontmin_Ch; } set { Generateur_Thermo_DS.CCP_LRcontmin_Ch = value; } }

        [DataMember, RentaRo_Property(Title = "Typologies du système d'émission en chauffage", Value = "0")]
        public E_Emetteur Typo_Emetteur_Ch { get { return Generateur_Thermo_DS.Typo_Emetteur_Ch; } set { Generateur_Thermo_DS.Typo_Emetteur_Ch = value; } }

        [DataMember, RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur { get { return Generateur_Thermo_DS.Statut_Echangeur; } set { Generateur_Thermo_DS.Statut_Echangeur = value; } }

        [DataMember, RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee { get { return Generateur_Thermo_DS.Echangeur_Eau_Ch_Fumee; } set { Generateur_Thermo_DS.Echangeur_Eau_Ch_Fumee = value; } }

        [DataMember, RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch { get { return Generateur_Thermo_DS.Statut_Autres_Donnees_Ch; } set { Generateur_Thermo_DS.Statut_Autres_Donnees_Ch = value; } }

        /// <summary>
        /// A percentage on PCI bounded 0 to 150, so 95 means 95 % and not 0.95, unlike
        /// LRcontmin_Ch, which is a fraction.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en chauffage (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp { get { return Generateur_Thermo_DS.Rdt_Comp; } set { Generateur_Thermo_DS.Rdt_Comp = value; } }

        /// <summary>
        /// Stored in W, not kW; for example, 150 W corresponds to 0.15 kW on the Pabs scale.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pertes_40deg { get { return Generateur_Thermo_DS.Pertes_40deg; } set { Generateur_Thermo_DS.Pertes_40deg = value; } }

        /// <summary>
        /// Also in W. Like every member in this group it is forwarded to the generator and marked
        /// DataMember.
        /// </summary>
        [DataMember, RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Paux0 { get { return Generateur_Thermo_DS.Paux0; } set { Generateur_Thermo_DS.Paux0 = value; } }
        #endregion
        #endregion
    }
}
