/*
 * Holds the input values of an RT_Data_Ventilation_Naturelle_Hybride record as a plain data
 * object: each property reads or writes its backing field directly, with no validation and no
 * computation. The two serializers see it differently. Data-contract serialization takes the
 * [DataMember] properties, including the Double[] arrays as arrays. XmlSerializer skips those
 * arrays through [XmlIgnore] and uses their string companions instead, which convert through a new
 * Outils_Data on every get and set. The RentaRo_* attributes carry titles, units, defaults, matrix
 * row counts and a link path; nothing in this class reads them.
 */
using RE2020.GARTARADecoration;
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// XmlRoot fixes the element name Ventilation_Naturelle_Hybride whenever an instance is
    /// serialized as the root.
    /// </summary>
    [DataContract()]
    [KnownType(typeof(RT_Data_Ventilation_Naturelle_Hybride))]
    [XmlRoot("Ventilation_Naturelle_Hybride")]
    public class RT_Data_Ventilation_Naturelle_Hybride : RT_Data_Objet_Base
    {
        #region Constructeur/Destructeur
        public RT_Data_Ventilation_Naturelle_Hybride() : base()
        {
        }

        /// <summary>
        /// Only the four array fields are cleared; every other field is an enum, a double or an
        /// int.
        /// </summary>
        ~RT_Data_Ventilation_Naturelle_Hybride()
        {
            this.m_dP_bea = null;
            this.m_Qv_bea = null;
            this.m_v_cond = null;
            this.m_C_extr = null;
        }
        #endregion

        #region Variables membres
        /// <summary>
        /// Most backing fields are protected, so subclasses can write them without going through
        /// the setters. m_Cdep, m_Cdep_Value and m_Classe_Etancheite are private and reachable from
        /// subclasses only through their properties.
        /// </summary>
        protected E_Type_Ventilation_NatHyb m_id_type_vent;
        protected double m_Nid;
        protected E_Type_Bouche_Extraction m_id_type_bouche;
        protected double m_A_sect_base;
        protected double m_A_sect_pointe;
        /// <summary>
        /// The four arrays are shared by reference: a setter stores the caller's array and a getter
        /// returns it. A change made to it later on either side is seen by this object.
        /// </summary>
        protected Double[] m_dP_bea;
        protected Double[] m_Qv_bea;
        protected double m_A_cond;
        protected double m_Per_cond;
        protected double m_h_cond;
        protected double m_Ratfuite_vc;
        private E_Ventil_Deperdition m_Cdep;
        private double m_Cdep_Value;
        private E_Classe_Etancheite m_Classe_Etancheite;
        protected double m_qspec_rep_conv_pointe;
        protected double m_qspec_rep_conv_base;
        protected Double[] m_v_cond;
        protected Double[] m_C_extr;
        protected double m_Epsilon_Extr;
        protected int m_Id_Systeme_Mecanique;
        #endregion

        #region Propriétés

        /// <summary>
        /// The Value, Min and Max given in RentaRo_Property are only declared. No setter in
        /// this class checks a value against them.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de ventilation", Value = "1")]
        public E_Type_Ventilation_NatHyb id_type_vent
        {
            get
            {
                return this.m_id_type_vent;
            }
            set
            {
                this.m_id_type_vent = value;
            }
        }

        /// <summary>
        /// Nid is declared as a Double, so a fractional value is stored as given.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre d’ensembles bouche équivalente/conduit/extracteur identiques", Value = "1", Min = "0")]
        public Double Nid
        {
            get
            {
                return this.m_Nid;
            }
            set
            {
                this.m_Nid = value;
            }
        }

        [RentaRo_Group("Propriétés de la bouche d'extraction de ventilation")]
        [DataMember]
        [RentaRo_Property(Title = "Type de bouche d’extraction", Value = "1")]
        public E_Type_Bouche_Extraction id_type_bouche
        {
            get
            {
                return this.m_id_type_bouche;
            }
            set
            {
                this.m_id_type_bouche = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Section de base de la bouche d’extraction fixe", Unit = "cm2", Value = "0", Min = "0")]
        public Double A_sect_base
        {
            get
            {
                return this.m_A_sect_base;
            }
            set { this.m_A_sect_base = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Section de pointe de la bouche d’extraction fixe", Unit = "cm2", Value = "0", Min = "0")]
        public Double A_sect_pointe
        {
            get { return this.m_A_sect_pointe; }
            set { this.m_A_sect_pointe = value; }
        }

        /// <summary>
        /// [XmlIgnore] keeps XmlSerializer off the raw array, and dP_bea_DTO carries it in XML
        /// instead; [DataMember] keeps the array itself in the data contract. RowsNumber = 6 is not
        /// enforced, so an array of any length is stored.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Conditions de mesures de la bouche d’extraction autoréglable", Unit = "Pa", Value = "0", Min = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "dP_bea1 dP_bea2 dP_bea3 dP_bea4 dP_bea5 dP_bea6")]
        public Double[] dP_bea
        {
            get { return this.m_dP_bea; }
            set { this.m_dP_bea = value; }
        }
        /// <summary>
        /// Written under the element name dP_bea, so the XML keeps the array's name. The property
        /// has no [DataMember], so only XmlSerializer sees this string form. Each get converts the
        /// current array, and each set replaces it with a newly parsed one.
        /// </summary>
        [XmlElement(nameof(dP_bea))]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String dP_bea_DTO { get { return new Outils_Data().ConvertDoubleArrayToString(this.dP_bea); } set { this.dP_bea = new Outils_Data().ConvertStringToDoubleArray(value); } }

        /// <summary>
        /// Follows the same split as dP_bea: the array is used for the data contract and Qv_bea_DTO
        /// for XML. Six rows are declared, but the length is not checked.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Résultats de mesures de la bouche d’extraction autoréglable", Unit = "m3/h", Value = "0", Min = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Qv_bea1 Qv_bea2 Qv_bea3 Qv_bea4 Qv_bea5 Qv_bea6")]
        public Double[] Qv_bea
        {
            get { return this.m_Qv_bea; }
            set { this.m_Qv_bea = value; }
        }
        /// <summary>
        /// The XML element is named Qv_bea; the getter and setter convert on every access, just
        /// like dP_bea_DTO.
        /// </summary>
        [XmlElement(nameof(Qv_bea))]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String Qv_bea_DTO { get { return new Outils_Data().ConvertDoubleArrayToString(this.Qv_bea); } set { this.Qv_bea = new Outils_Data().ConvertStringToDoubleArray(value); } }

        [RentaRo_Group("Propriétés du conduit de ventilation")]
        [DataMember]
        [RentaRo_Property(Title = "Surface de l’enveloppe du conduit pour le calcul des fuites", Unit = "m2", Value = "0", Min = "0")]
        public Double A_cond
        {
            get { return this.m_A_cond; }
            set
            {
                this.m_A_cond = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Périmètre du conduit de ventilation naturelle", Unit = "m", Value = "0", Min = "0")]
        public Double Per_cond
        {
            get { return this.m_Per_cond; }
            set { this.m_Per_cond = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Hauteur équivalent du conduit de ventilation naturelle", Unit = "m", Value = "0", Min = "0")]
        public Double h_cond
        {
            get { return this.m_h_cond; }
            set { this.m_h_cond = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Ratio des fuites en volume chauffé du réseau de ventilation", Value = "0", Min = "0", Max = "1")]
        public Double Ratfuite_vc
        {
            get
            {
                return this.m_Ratfuite_vc;
            }
            set
            {
                this.m_Ratfuite_vc = value;
            }
        }

        [RentaRo_Group("Caractéristiques du conduit")]
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de dépassement associé aux bouches de ventilation", Value = "1")]
        public E_Ventil_Deperdition Cdep
        {
            get
            {
                return this.m_Cdep;
            }
            set
            {
                this.m_Cdep = value;
            }
        }

        /// <summary>
        /// Stored independently of Cdep; setting one property leaves the other unchanged.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur du Cdep issu de l'ATec ou équivalent", Value = "0", Min = "0")]
        public double Cdep_Value
        {
            get { return this.m_Cdep_Value; }
            set
            {
                this.m_Cdep_Value = value;
            }
        }

        [DataMember]
        [RentaRo_Property(Title = "Classe d'étancheite du réseau (A,B,C,D)", Value = "0")]
        public E_Classe_Etancheite Classe_Etancheite
        {
            get { return this.m_Classe_Etancheite; }
            set
            {
                this.m_Classe_Etancheite = value;
            }
        }

        /// <summary>
        /// Eight rows are declared, but any length is accepted. XML goes through the string
        /// property that follows.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Tableau des valeurs de vitesse d’air dans le conduit pour lesquelles sont défini les Cextr (8 valeurs)", Unit = "m/s", Value = "0", Min = "0")]
        [RentaRo_Matrix(RowsNumber = 8, RowsHeader = "v_cond1 v_cond2 v_cond3 v_cond4 v_cond5 v_cond6 v_cond7 v_cond8")]
        public Double[] v_cond
        {
            get { return this.m_v_cond; }
            set { this.m_v_cond = value; }
        }
        /// <summary>
        /// Despite its name, this property serializes v_cond. The XmlElement attribute decides the
        /// tag, not the property name, so renaming the property leaves the XML unchanged.
        /// </summary>
        [XmlElement(nameof(v_cond))]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String Param_OuvBaie_Hiver_DTO { get { return new Outils_Data().ConvertDoubleArrayToString(this.v_cond); } set { this.v_cond = new Outils_Data().ConvertStringToDoubleArray(value); } }

        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Tableau des valeurs de coefficient de dépression pour un vent horizontal de vitesse Vvent,réf en fonction de la vitesse d’air dans le conduit (8 valeurs)", Value = "0")]
        [RentaRo_Matrix(RowsNumber = 8, RowsHeader = "C_extr1 C_extr2 C_extr3 C_extr4 C_extr5 C_extr6 C_extr7 C_extr8")]
        public Double[] C_extr
        {
            get { return this.m_C_extr; }
            set { this.m_C_extr = value; }
        }
        /// <summary>
        /// C_extr takes the same string round trip. v_cond and C_extr each declare eight rows, and
        /// nothing here ties their lengths together.
        /// </summary>
        [XmlElement(nameof(C_extr))]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String C_extr_DTO { get { return new Outils_Data().ConvertDoubleArrayToString(this.C_extr); } set { this.C_extr = new Outils_Data().ConvertStringToDoubleArray(value); } }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de perte de charge singulière de l’extracteur statique", Value = "0", Min = "0")]
        public Double Epsilon_Extr
        {
            get { return this.m_Epsilon_Extr; }
            set { this.m_Epsilon_Extr = value; }
        }

        /// <summary>
        /// This property has no [DataMember], so data-contract serialization leaves it out, while
        /// XmlSerializer still writes it because it is public and read/write. It stores a plain
        /// int, and nothing in this class checks it against the ventilation_mecanique entries named
        /// by the link path.
        /// </summary>
        [RentaRo_Group("Groupe d'assistance mécanique de ventilation associée à ce conduit")]
        [RentaRo_Link(Title = "Index de l'assistance mécanique associée à ce conduit", Link = "projet/batiment/zone/ventilation_mecanique")]
        public int Id_Systeme_Mecanique
        {
            get { return this.m_Id_Systeme_Mecanique; }
            set
            {
                this.m_Id_Systeme_Mecanique = value;
            }
        }

        /// <summary>
        /// The pointe and base flows are independent doubles; setting one does not change the other
        /// or the section areas above.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en pointe en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public double qspec_rep_conv_pointe
        {
            get { return this.m_qspec_rep_conv_pointe; }
            set { this.m_qspec_rep_conv_pointe = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en base en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public double qspec_rep_conv_base
        {
            get { return this.m_qspec_rep_conv_base; }
            set { this.m_qspec_rep_conv_base = value; }
        }
        #endregion
    }
}
