/*
 * Holds the inputs of one natural or hybrid ventilation set: its type and how many identical
 * outlet/duct/extractor sets it covers, the outlet sections and measured points, the duct envelope
 * and leakage data, the static extractor curve over duct air speed, a link to a mechanical
 * assistance system, and conventional specific flows. Each public property wraps one field with no
 * checks; bounds, units and defaults sit only in the RentaRo attributes. Four double arrays are
 * XmlIgnore'd and travel through XML as strings via paired DTO properties, while data contract
 * serialization takes the arrays themselves as DataMembers.
 */
using System;
using System.Runtime.Serialization;
using System.ComponentModel;
using System.Xml;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions.Enums;
using RT2012.Extensions;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Ven
{
    [DataContract]
    [ProgId("RT2012.Entree.Ven.RT_Data_Ventilation_Naturelle_Hybride")]
    [KnownType(typeof(RT_Data_Ventilation_Naturelle_Hybride))]
    [XmlRoot("Ventilation_Naturelle_Hybride")]
    [ClassInterface(ClassInterfaceType.AutoDual)]

    public class RT_Data_Ventilation_Naturelle_Hybride : RT_Data_Objet_Base
    {
        #region Protected data
        /// <summary>
        /// The constructor allocates neither array field here, so dP_bea and Qv_bea stay null until
        /// they are assigned directly or through their DTO setters.
        /// </summary>
        protected E_Type_Ventilation_NatHyb m_id_type_vent;
        protected double m_Nid;
        protected E_Type_Bouche_Extraction m_id_type_bouche;
        protected double m_A_sect_base;
        protected double m_A_sect_pointe;
        protected double[] m_dP_bea;
        protected double[] m_Qv_bea;
        protected double m_A_cond;
        protected double m_Per_cond;
        protected double m_h_cond;
        protected double m_Ratfuite_vc;
        #endregion

        [DataMember]
        [RentaRo_Property(Title = "Type de ventilation",
                            Value = "1")]
        public E_Type_Ventilation_NatHyb id_type_vent
        {
            get { return m_id_type_vent; }
            set { m_id_type_vent = value; }
        }

        /// <summary>
        /// Count of identical sets described by this one object. It is a double with only a minimum
        /// of 0 in its attribute, so fractional or zero values are not rejected here.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre d’ensembles bouche équivalente/conduit/extracteur identiques",
                            Value = "1", Min = "0")]
        public double Nid
        {
            get { return m_Nid; }
            set { m_Nid = value; }
        }

        #region Caractéristique bouche extraction

        [RentaRo_Group("Propriétés de la bouche d'extraction de ventilation")]
        [DataMember]
        [RentaRo_Property(Title = "Type de bouche d’extraction", Value = "1")]
        public E_Type_Bouche_Extraction id_type_bouche
        {
            get { return m_id_type_bouche; }
            set { m_id_type_bouche = value; }
        }

        /// <summary>
        /// Base and peak sections of a fixed outlet, in cm2, whereas the duct quantities further
        /// down use m2 and m.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Section de base de la bouche d’extraction fixe",
                            Value = "0", Unit = "cm2", Min = "0")]
        public double A_sect_base
        {
            get { return m_A_sect_base; }
            set { m_A_sect_base = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Section de pointe de la bouche d’extraction fixe",
                            Value = "0", Unit = "cm2", Min = "0")]
        public double A_sect_pointe
        {
            get { return m_A_sect_pointe; }
            set { m_A_sect_pointe = value; }
        }

        /// <summary>
        /// The titles pair measurement conditions in Pa with the measured flows in m3/h of Qv_bea,
        /// six rows each. Nothing in this class checks that the two arrays have the same length.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Conditions de mesures de la bouche d’extraction autoréglable",
                            Value = "0", Unit = "Pa", Min = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "dP_bea1 dP_bea2 dP_bea3 dP_bea4 dP_bea5 dP_bea6")]
        public double[] dP_bea
        {
            get { return m_dP_bea; }
            set { m_dP_bea = value; }
        }

        /// <summary>
        /// XML form of dP_bea: Outils_Data turns the array into one string on write and parses a
        /// new array on read. It carries no DataMember, so only XML serialization goes through it.
        /// </summary>
        [XmlElement("dP_bea")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string dP_bea_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(dP_bea); }
            set { dP_bea = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Résultats de mesures de la bouche d’extraction autoréglable",
                            Value = "0", Unit = "m3/h", Min = "0")]
        [RentaRo_Matrix(RowsNumber = 6, RowsHeader = "Qv_bea1 Qv_bea2 Qv_bea3 Qv_bea4 Qv_bea5 Qv_bea6")]
        public double[] Qv_bea
        {
            get { return m_Qv_bea; }
            set { m_Qv_bea = value; }
        }

        /// <summary>
        /// Same string conversion for Qv_bea; each get or set creates a new Outils_Data.
        /// </summary>
        [XmlElement("Qv_bea")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Qv_bea_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(Qv_bea); }
            set { Qv_bea = new Outils_Data().ConvertStringToDoubleArray(value); }
        }

        #endregion

        #region Caractéristique conduit de ventilation
        /// <summary>
        /// A_cond, Per_cond and h_cond give the duct's envelope area for leakage, its perimeter and
        /// its equivalent height. Ratfuite_vc, bounded 0 to 1, is the share of network leakage
        /// inside the heated volume.
        /// </summary>
        [RentaRo_Group("Propriétés du conduit de ventilation")]
        [DataMember]
        [RentaRo_Property(Title = "Surface de l’enveloppe du conduit pour le calcul des fuites",
                            Value = "0", Unit = "m2", Min = "0")]
        public double A_cond
        {
            get { return m_A_cond; }
            set { m_A_cond = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Périmètre du conduit de ventilation naturelle",
                            Value = "0", Unit = "m", Min = "0")]
        public double Per_cond
        {
            get { return m_Per_cond; }
            set { m_Per_cond = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Hauteur équivalent du conduit de ventilation naturelle",
                            Value = "0", Unit = "m", Min = "0")]
        public double h_cond
        {
            get { return m_h_cond; }
            set { m_h_cond = value; }
        }


        [DataMember]
        [RentaRo_Property(Title = "Ratio des fuites en volume chauffé du réseau de ventilation",
                            Value = "0", Min = "0", Max = "1")]
        public double Ratfuite_vc
        {
            get { return m_Ratfuite_vc; }
            set { m_Ratfuite_vc = value; }
        }

        #endregion

        #region Caractéristique en débit des bouches, porte ou disposistif de ventilation
        /// <summary>
        /// Cdep selects a coefficient from an enum, while Cdep_Value holds a figure taken from an
        /// ATec or equivalent. Both are stored side by side, and nothing here decides which one
        /// applies.
        /// </summary>
        [RentaRo_Group("Caractéristiques du conduit")]
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de dépassement associé aux bouches de ventilation",
                            Value = "1")]
        public E_Ventil_Deperdition Cdep
        {
            get { return m_Cdep; }
            set { m_Cdep = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Valeur du Cdep issu de l'ATec ou équivalent",
                            Value = "0", Min = "0")]
        public double Cdep_Value
        {
            set { m_Cdep_Value = value; }
            get { return m_Cdep_Value; }
        }

        /// <summary>
        /// Network airtightness class, A to D per its title; the attribute's default text is 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Classe d'étancheite du réseau (A,B,C,D)",
                            Value = "0")]
        public E_Classe_Etancheite Classe_Etancheite
        {
            get { return m_Classe_Etancheite; }
            set { m_Classe_Etancheite = value; }
        }




        /// <summary>
        /// v_cond and C_extr have eight rows each. By its title, C_extr[i] is the depression
        /// coefficient under the reference horizontal wind at duct air speed v_cond[i], so the two
        /// arrays index the same points.
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Tableau des valeurs de vitesse d’air dans le conduit pour lesquelles sont défini les Cextr (8 valeurs)",
                            Value = "0", Unit = "m/s", Min = "0")]
        [RentaRo_Matrix(RowsNumber = 8, RowsHeader = "v_cond1 v_cond2 v_cond3 v_cond4 v_cond5 v_cond6 v_cond7 v_cond8")]
        public double[] v_cond
        {
            get { return m_v_cond; }
            set { m_v_cond = value; }
        }

        /// <summary>
        /// Despite its name, this property is the XML form of v_cond: XmlElement names the element
        /// v_cond, and its get and set convert that array.
        /// </summary>
        [XmlElement("v_cond")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Param_OuvBaie_Hiver_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(v_cond); }
            set { v_cond = new Outils_Data().ConvertStringToDoubleArray(value); }
        }


        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Tableau des valeurs de coefficient de dépression pour un vent horizontal de vitesse Vvent,réf en fonction de la vitesse d’air dans le conduit (8 valeurs)",
                            Value = "0")]
        [RentaRo_Matrix(RowsNumber = 8, RowsHeader = "C_extr1 C_extr2 C_extr3 C_extr4 C_extr5 C_extr6 C_extr7 C_extr8")]
        public double[] C_extr
        {
            get { return m_C_extr; }
            set { m_C_extr = value; }
        }
        
        [XmlElement("C_extr")]
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string C_extr_DTO
        {
            get { return new Outils_Data().ConvertDoubleArrayToString(C_extr); }
            set { C_extr = new Outils_Data().ConvertStringToDoubleArray(value); }
        }


        /// <summary>
        /// Singular pressure-loss coefficient of the static extractor, with a minimum of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de perte de charge singulière de l’extracteur statique",
                            Value = "0", Min = "0")]
        public double Epsilon_Extr
        {
            get { return m_Epsilon_Extr; }
            set { m_Epsilon_Extr = value; }
        }
        #endregion

        #region Caractéristiques du conduit associé au système de ventilation mécanique
        /// <summary>
        /// Per its title, this is the index of a mechanical assistance system, and the RentaRo_Link
        /// path points at the ventilation_mecanique entries. It has no DataMember, so data contract
        /// serialization skips it, while XmlSerializer still writes it as a public read/write
        /// property.
        /// </summary>
        [RentaRo_Group("Groupe d'assistance mécanique de ventilation associée à ce conduit")]
        [RentaRo_Link(Title = "Index de l'assistance mécanique associée à ce conduit", Link = "projet/batiment/zone/ventilation_mecanique")]
        public int Id_Systeme_Mecanique
        {
            get { return m_Id_Systeme_Mecanique; }
            set { m_Id_Systeme_Mecanique = value; }
        }
        #endregion

        #region Débits spécifiques conventionnels
        /// <summary>
        /// Conventional specific flows in m3/h for residential use, peak here and base below, each
        /// with a minimum of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en pointe en résidentiel",
                            Value = "0", Unit = "m3/h", Min = "0")]
        public double qspec_rep_conv_pointe
        {
            get { return m_qspec_rep_conv_pointe; }
            set { m_qspec_rep_conv_pointe = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel repris en base en résidentiel",
                            Value = "0", Unit = "m3/h", Min = "0")]
        public double qspec_rep_conv_base
        {
            get { return m_qspec_rep_conv_base; }
            set { m_qspec_rep_conv_base = value; }
        }
        #endregion

        #region Construct / Destruct
        /// <summary>
        /// Leaves every field at its default value: numbers at 0, enums at their zero value, and
        /// all four arrays null.
        /// </summary>
        public RT_Data_Ventilation_Naturelle_Hybride()
        {


        }

        ~RT_Data_Ventilation_Naturelle_Hybride()
        {
            m_dP_bea = null;
            m_Qv_bea = null;
            m_v_cond = null;
            m_C_extr = null;
        }
        #endregion

        #region Donnée héritées de l'EF HYGRO
        /// <summary>
        /// Backing fields for the extractor, Cdep, airtightness, conventional-flow and
        /// mechanical-link properties above. The Cdep and airtightness fields are private, while
        /// the others stay protected for derived classes.
        /// </summary>
        protected double m_Epsilon_Extr;
        private E_Ventil_Deperdition m_Cdep;
        private double m_Cdep_Value;
        private E_Classe_Etancheite m_Classe_Etancheite;
        protected double m_qspec_rep_conv_pointe;
        protected double m_qspec_rep_conv_base;
        protected double[] m_v_cond;
        protected double[] m_C_extr;
        protected int m_Id_Systeme_Mecanique;
        #endregion
    }
}
