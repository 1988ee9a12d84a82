/*
 * Presents a double-service thermodynamic electric generator, for heating (Ch) and hot water
 * (Ecs), through the Ballon base class by wrapping one
 * RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec held in the inherited
 * m_generateur field. Almost every property is a pass-through: the getter reads the wrapped
 * generator and the setter writes to it, so this object holds no state of its own beyond that
 * reference. Name, Rdim and Index are the exceptions. Their setters also copy the value into the
 * generator's heating and hot-water sub-generators. The generator must exist before any property
 * is used, so both the constructor and the DataContract deserialization hook create it. For XML,
 * each double[,] matrix is hidden and replaced by a string twin that converts through Outils_Data
 * on every read and write.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel;
using System.Runtime.Serialization;

using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Under DataContract, only members marked DataMember take part in DataContractSerializer
    /// output, and in this class those are Rdim, Idpriorite_Ch, Idpriorite_Ecs and Id_Source_Amont.
    /// XmlRoot fixes the root element name XmlSerializer uses when this type is the document root,
    /// so changing it changes the format that previously written files must match.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec))]
    [XmlRoot("T5_Ixbetec_PAC_AirExtrait_Eau")]
    public class RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        #region .net Reflexion methods

        /// <summary>
        /// XmlSerializer and ordinary callers go through this parameterless constructor, which
        /// installs a fresh generator so the pass-through accessors have a target. It runs after
        /// the base constructor, so it replaces whatever the base may have put in m_generateur.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec()
        {
            m_generateur = new RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec();
        }

        /// <summary>
        /// DataContractSerializer does not call the constructor, so the generator is set here
        /// before any data member is assigned.
        /// </summary>
        [OnDeserializing]
        private void Initialiser_Generateur_Deserialisation(StreamingContext context)
        {
            // Without this hook m_generateur would still hold its default null when the serializer
            // assigns the first DataMember, for example Rdim, and that setter would throw
            // NullReferenceException.
            m_generateur = new RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec();
        }

        ~RT_Data_Source_Ballon_Base_Thermodynamique_Electrique_DoubleService_Ixbetec()
        {
            m_generateur = null;
        }

        #endregion

        #region propriétés interface Ballon

        /// <summary>
        /// Typed view of m_generateur, re-read on every access so a replaced generator is seen at
        /// once by all properties. The as cast yields null if m_generateur holds any other type,
        /// and every accessor below would then throw NullReferenceException. For that reason
        /// m_generateur must only ever be given this generator type.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec
        {
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec; }
        }
        #endregion

        #region Interface EF23_Material

        [RentaRo_Property(Title = "Nom de l'objet")]
        public override string Name
        {
            // The getter reads only the top-level generator, so a name changed directly on a
            // sub-generator is not reflected here.
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Name; }
            set
            {
                // The value goes to the generator first and then to its heating and hot-water
                // sub-generators, keeping the three names equal. If either sub-generator were
                // null, the write would throw after the top-level name had already changed.
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Name = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Generateur_Thermodynamique_Electrique_Chauffage.Name = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Generateur_Thermodynamique_Electrique_Ecs.Name = value;
            }
        }
        /// <summary>
        /// Per the attribute this defaults to 1 with a minimum of 1, but the setter does no range
        /// check, so 0 or a negative value reaches all three generators unchanged. As a DataMember
        /// it is assigned during DataContract deserialization, which depends on the OnDeserializing
        /// hook having created the generator.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Rdim; }
            set
            {
                // Same fan-out as Name: setting 3 leaves Rdim equal to 3 on the generator, its
                // heating part and its hot-water part, while the getter reports only the top-level
                // value.
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Rdim = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Generateur_Thermodynamique_Electrique_Chauffage.Rdim = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Generateur_Thermodynamique_Electrique_Ecs.Rdim = value;
            }
        }

        #region EF23_Generator interface propreties

        /// <summary>
        /// Index is propagated to all three generators like Rdim, but carries no DataMember or
        /// RentaRo attribute in this class, so DataContract output of this class does not include
        /// it.
        /// </summary>
        public override int Index
        {
            get
            {
                return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Index;
            }
            set
            {
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Index = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Generateur_Thermodynamique_Electrique_Chauffage.Index = value;
                Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Generateur_Thermodynamique_Electrique_Ecs.Index = value;
            }
        }

        /// <summary>
        /// Plain pass-through with no DataMember. The attribute's Value of 6 is metadata only, and
        /// the constructor does not apply it to the generator.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes thermodynamiques en fonctionnement double service",
            Value = "6", Min = "0")]
        public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Sys_Thermo_ds; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Sys_Thermo_ds = value; }
        }

        /// <summary>
        /// Unlike Name, Rdim and Index, the two priority indices and Id_Source_Amont are stored
        /// only on the top-level generator, and the sub-generators are not updated from here.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Idpriorite_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Idpriorite_Ch = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Idpriorite_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Idpriorite_Ecs = value; }
        }



        /// <summary>
        /// RentaRo_Link associates this integer with the path named in Link. The setter stores any
        /// integer without checking it against that path.
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Id_Source_Amont; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Id_Source_Amont = value; }
        }



        #endregion



        #endregion

        #region Interface EF23_Generator_Air_Water_PumpHot

        /// <summary>
        /// The status is stored independently of the matrices below. Setting it neither clears nor
        /// validates Performance_Ch, Pabs_Ch or COR_Ch, and the 0 to 2 range in the attribute is
        /// not enforced here.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage",
            Value = "1", Min = "0", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Donnee_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Donnee_Ch = value; }
        }


        #region

        /// <summary>
        /// Each temperature set is a separate enum value forwarded as is, and nothing here ties the
        /// chosen set to the dimensions of the performance matrices.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement chauffage", Value = "0", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ch Theta_Amont_Air_Extrait_Eau_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Eau_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Eau_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "0", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ch Theta_Aval_Air_Extrait_Eau_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Eau_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Eau_Ch = value; }
        }

        /// <summary>
        /// The public name Theta_Amont_Air_ExtraitAir_Exterieur_Eau_Ch differs from the generator
        /// member it forwards to, Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch. XmlSerializer uses
        /// the public name as the element name, so stored files and callers must use this spelling.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage", Value = "0", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Amont_Air_ExtraitAir_Exterieur_Eau_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "0", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch = value; }
        }
        #endregion


        /// <summary>
        /// XmlSerializer cannot write multidimensional arrays, so this property is excluded with
        /// XmlIgnore and Performance_DTO_Ch carries the same data as text.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Performance_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Performance_Ch = value; }
        }
        /// <summary>
        /// Written under the element name Performance_Ch, so the file keeps the matrix name. Each
        /// read converts the current matrix to text. Each write parses the whole string and assigns
        /// the result through Performance_Ch, replacing the matrix as a unit. A new Outils_Data is
        /// created per call. Browsable and EditorBrowsable keep this twin out of property grids and
        /// IntelliSense.
        /// </summary>
        [XmlElement(("Performance_Ch"))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); }
            set { Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// The absorbed-power matrix is an independent property. Nothing here requires it to have
        /// the same dimensions as Performance_Ch, so mismatched shapes are stored without
        /// complaint.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Pabs_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Pabs_Ch = value; }
        }
        /// <summary>
        /// Uses the same Outils_Data conversion pair as every other DTO property in this class, so
        /// any change to that converter's text format changes how all six matrices are stored and
        /// read back.
        /// </summary>
        [XmlElement(("Pabs_Ch"))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// The attribute describes indicators of 1 or 2 with Min 0 and Max 2, yet the matrix is
        /// double[,] and the setter accepts any values, such as 1.5 or -1.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.COR_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.COR_Ch = value; }
        }
        /// <summary>
        /// How null, empty or malformed text is handled depends entirely on
        /// ConvertStringToDouble2DArray, because this setter passes the string straight through.
        /// </summary>
        [XmlElement(("COR_Ch"))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ch
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }


        /// <summary>
        /// Per the title, 1 means a declared value and 2 a default. This status and Val_Cop_Ch and
        /// Val_Pabs_Ch are stored side by side. Any choice between these pivot values and the
        /// matrices is made outside this class.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Val_Pivot_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Val_Pivot_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Cop_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Cop_Ch = value; }
        }

        /// <summary>
        /// In kW per the attribute. Like Val_Cop_Ch, it is kept even when matrix data is present,
        /// because the setters never clear one another.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Pabs_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Pabs_Ch = value; }
        }

        /// <summary>
        /// The stop mode and the two thresholds below are independent, so changing Lim_Theta_Ch
        /// does not reset Theta_Max_Av_Ch or Theta_Min_Am_Ch.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Lim_Theta_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Lim_Theta_Ch = value; }
        }
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Max_Av_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Max_Av_Ch = value; }
        }
        /// <summary>
        /// Unlike the maximum, this attribute sets no Min, so negative upstream limits such as -15
        /// °C are allowed by the metadata as well as by the setter.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Min_Am_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Min_Am_Ch = value; }
        }
        #endregion

        #region EF23_Generator_Air_Water_PumpHot_Ecs

        /// <summary>
        /// Hot-water counterpart of Statut_Donnee_Ch. The two services keep separate statuses,
        /// temperature sets, matrices, pivot values and limits on the one generator, so editing one
        /// service never changes the other's values.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1", Min = "0", Max = "2")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Donnee_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Donnee_Ecs = value; }
        }

        #region Températures externes

        /// <summary>
        /// The four Ecs temperature sets use enum types distinct from the heating ones, so a
        /// heating value cannot be assigned here without an explicit conversion.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "0", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Eau_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "0", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Eau_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "1", Min = "0")]
        public E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "1", Min = "0")]
        public E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs = value; }
        }
        #endregion

        /// <summary>
        /// Serialized through Performance_DTO_Ecs under the element name Performance_Ecs, mirroring
        /// the heating matrix but held in a separate generator member.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Performance_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Performance_Ecs = value; }
        }
        [XmlElement(("Performance_Ecs"))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Performance_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); }
            set { Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Pabs_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Pabs_Ecs = value; }
        }
        /// <summary>
        /// Element name Pabs_Ecs. As with every twin, reading it for serialization converts the
        /// whole current matrix, so cost grows with the matrix size.
        /// </summary>
        [XmlElement(("Pabs_Ecs"))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Pabs_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); }
            set { Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.COR_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.COR_Ecs = value; }
        }
        /// <summary>
        /// The COR_Ecs element follows the same rules as COR_Ch: any double survives the round
        /// trip, whatever the 0 to 2 range in the attribute says.
        /// </summary>
        [XmlElement(("COR_Ecs"))]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string COR_DTO_Ecs
        {
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); }
            set { COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Tracked separately from the heating pivot status, so heating can use declared values
        /// while hot water uses defaults.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Val_Pivot_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Val_Pivot_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Cop_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Cop_Ecs = value; }
        }
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Pabs_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Val_Pabs_Ecs = value; }
        }

        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Lim_Theta_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Lim_Theta_Ecs = value; }
        }

        /// <summary>
        /// The hot-water operating limits are separate from the heating ones, so a machine can stop
        /// at a different downstream temperature in each service.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Max_Av_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Max_Av_Ecs = value; }
        }

        /// <summary>
        /// No Min is declared here either, so a value below zero is accepted.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Min_Am_Ecs; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Theta_Min_Am_Ecs = value; }
        }
        #endregion

        #region EF23_Generator_Air_Water_HotPump_Fonct_Part_ch

        /// <summary>
        /// Part-load settings exist only for heating in this class; no hot-water counterpart is
        /// forwarded. The attribute allows 0 to 2, and the setter does not check it.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Fonct_Part_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Fonct_Part_Ch = value; }
        }

        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1", Min = "0", Max = "2")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Fonctionnement_Compresseur_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Fonctionnement_Compresseur_Ch = value; }
        }

        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Fonctionnement_Continu_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Fonctionnement_Continu_Ch = value; }
        }

        /// <summary>
        /// A load ratio in 0 to 1 per the attribute, so 0.3 means 30 %. The setter does not clamp,
        /// and 1.5 would be stored as is.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.LRcontmin_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.LRcontmin_Ch = value; }
        }

        /// <summary>
        /// A correction factor paired with LRcontmin_Ch. Its metadata range is 0 to 2, so values
        /// above 1 are expected to be possible.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.CCP_LRcontmin_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.CCP_LRcontmin_Ch = value; }
        }

        /// <summary>
        /// The status only records where Taux_Ch came from. Nothing here changes or rejects Taux_Ch
        /// based on it.
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Taux_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Statut_Taux_Ch = value; }
        }

        /// <summary>
        /// Per the title, this is the fraction of total electric power drawn by auxiliaries, in 0
        /// to 1, so 0.05 means 5 %. It is forwarded without range checks.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Taux_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Taux_Ch = value; }
        }

        /// <summary>
        /// The metadata allows five codes, 0 to 4, and the enum value is forwarded without
        /// validation, so an out-of-range cast integer is stored too.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1", Min = "0", Max = "4")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Typo_Emetteur_Ch; }
            set { Generateur_Thermodinamique_Electrique_Double_Service_Ixbetec.Typo_Emetteur_Ch = value; }
        }

        #endregion

    }
}
