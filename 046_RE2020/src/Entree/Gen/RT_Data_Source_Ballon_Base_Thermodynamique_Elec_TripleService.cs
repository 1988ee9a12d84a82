/*
 * Wraps a triple-service electric thermodynamic generator so that it can be handled as a
 * thermodynamic hot-water tank source. The wrapper forwards every heating, cooling and
 * domestic-hot-water setting to that inner object. The constructor creates the generator and
 * stores it in the inherited field m_generateur, where all values live; this class keeps no copy
 * of its own. Each forwarding property reads through Generateur_Thermo_TS, which downcasts that
 * field, so the field must keep holding that exact generator type. Performance matrices are
 * two-dimensional arrays, so each has a string twin that Outils_Data converts on every read and
 * write to carry the matrix through XML serialization.
 */
using RentaRo;
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    //***** Source_Ballon_Base_Thermodynamique_Elec_TripleService *****//
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService))]
    [XmlRoot("Source_Ballon_Base_Thermodynamique_Elec_TripleService")]
    [Export(typeof(RE2020.Extensions.IRT_Data_Source_Ballon_Base))]

    public class RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService : RT_Data_Source_Ballon_Base_Thermodynamique
    {
        /// <summary>
        /// Runs after the base constructor, so this assignment decides which generator object
        /// m_generateur finally holds. Every forwarding property below needs that object to exist
        /// and to be of this exact type, since none of them creates one on demand.
        /// </summary>
        public RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService()
        {
            m_generateur = new RT_Data_Generateur_Thermodynamique_Elec_TripleService();
        }

        /// <summary>
        /// Typed view of the inherited m_generateur. The as cast yields null instead of throwing
        /// when the field holds another type. If other code replaces m_generateur with a different
        /// generator, every forwarding property therefore fails with a NullReferenceException at
        /// its first member access, not at the cast.
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_TripleService Generateur_Thermo_TS
        {
            get { return m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService; }
        }

        #region RT_Data_Generateur_Base

        /// <summary>
        /// The getter reads only the outer generator's name, but the setter writes the same value
        /// to four objects: the outer generator and its heating, hot-water and cooling
        /// sub-generators. Setting "A" makes all four report "A". A name set directly on a
        /// sub-generator elsewhere is not visible through this getter, so the four names can differ
        /// unless changes go through this setter.
        /// </summary>
        public override string Name
        {
            get
            {
                return m_generateur.Name;
            }
            set
            {
                // The outer name is written first. Each of the three following lines uses an as
                // cast and then accesses a member, so a generator of another type would throw only
                // after the outer name had already changed, leaving the names partly updated.
                m_generateur.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService).Generateur_Thermo_Chauffage.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService).Generateur_Thermo_Ecs.Name = value;
                (m_generateur as RT_Data_Generateur_Thermodynamique_Elec_TripleService).Generateur_Thermo_Refroidissement.Name = value;
            }
        }

        /// <summary>
        /// Count of identical generators, stored on the inner generator. Setting 3 here and reading
        /// it back returns 3 from there. The attribute declares a minimum of 1, but this setter
        /// does no range check and passes 0 or a negative number through unchanged. DataMember
        /// includes the value in data-contract serialization.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            get
            {
                return Generateur_Thermo_TS.Rdim;
            }
            set
            {
                Generateur_Thermo_TS.Rdim = value;
            }
        }

        /// <summary>
        /// Heating priority index, one of three per-service indices that are each forwarded the
        /// same way and each marked DataMember. As with Rdim, the attribute gives 1 as both value
        /// and minimum, but nothing in this class rejects values below 1.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            get
            {
                return Generateur_Thermo_TS.Idpriorite_Ch;
            }
            set
            {
                Generateur_Thermo_TS.Idpriorite_Ch = value;
            }
        }

        /// <summary>
        /// Priority index for domestic hot water, read from and written to the inner generator
        /// without any transformation.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            get
            {
                return Generateur_Thermo_TS.Idpriorite_Ecs;
            }
            set
            {
                Generateur_Thermo_TS.Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Priority index for cooling, the service that the Fr suffix marks throughout this class,
        /// according to the attribute titles.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get
            {
                return Generateur_Thermo_TS.Idpriorite_Fr;
            }
            set
            {
                Generateur_Thermo_TS.Idpriorite_Fr = value;
            }
        }


        /// <summary>
        /// Overrides the base upstream-source identifier so that the value lives on the inner
        /// generator. RentaRo_Link relates the integer to the project's generation/source_amont
        /// entries. The setter does not check that a source with that identifier exists.
        /// </summary>
        [DataMember]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            get { return Generateur_Thermo_TS.Id_Source_Amont; }
            set { Generateur_Thermo_TS.Id_Source_Amont = value; }
        }

        #endregion

        #region RT_Data_Generateur_Thermodynamique_Base

        /// <summary>
        /// Chooses which triple-service thermodynamic system the inner generator represents.
        /// Without DataMember it is excluded from data-contract serialization, unlike the priority
        /// indices above. XmlSerializer still writes it, because it is a public read/write property
        /// that is not ignored.
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement triple service", Value = "1")]
        public RE2020.Extensions.Enums.E_Systeme_Thermodynamique_Electrique_TripleService Sys_Thermo_ts
        {
            get { return Generateur_Thermo_TS.Sys_Thermo_ts; }
            set { Generateur_Thermo_TS.Sys_Thermo_ts = value; }
        }

        #region Chauffage 

        #region Caracteristiques pleine puissance

        /// <summary>
        /// Heating block. RentaRo_Group opens the full-load performance group, and this status
        /// records whether certified or measured heating performance values exist. The downstream
        /// and upstream temperature selections that follow come in pairs, one pair per machine
        /// type. All pairs are stored and forwarded whichever system is selected, and nothing here
        /// clears the pairs that do not match the choice.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get { return Generateur_Thermo_TS.Statut_Donnee_Ch; }
            set { Generateur_Thermo_TS.Statut_Donnee_Ch = value; }
        }

        /// <summary>
        /// Air/water pair for heating. The aval selection here and the amont one just below use
        /// heating-specific enum types, so their values cannot be mixed with the cooling or
        /// hot-water air/water pairs.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ch = value; }
        }

        /// <summary>
        /// Pair whose titles describe an outdoor-air/recycled-air machine in heating. Unlike most
        /// pairs, its enum types carry no service suffix.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Air_Extrait_Air_Recycle Theta_Aval_Air_Extrait_Air_Recycle_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Recycle_Ch; }
            set { Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Recycle_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Air_Extrait_Air_Recycle Theta_Amont_Air_Extrait_Air_Recycle_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Recycle_Ch; }
            set { Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Recycle_Ch = value; }
        }

        /// <summary>
        /// Groundwater/water pair for heating. The enum types are shared names without a _Ch
        /// suffix, while the hot-water block uses separate _Ecs types for the same machine.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe /eau en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau Theta_Aval_Eau_De_Nappe_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe /eau   en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau Theta_Amont_Eau_De_Nappe_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ch = value; }
        }

        /// <summary>
        /// Glycol-water/water pair for heating, forwarded unchanged in both directions like every
        /// other temperature selection.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_Glycolee_Eau Theta_Aval_Eau_Glycolee_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_Glycolee_Eau Theta_Amont_Eau_Glycolee_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ch = value; }
        }

        /// <summary>
        /// Ground/water pair for heating. Its titles do not name the machine, so only the enum
        /// types (Sol_Eau_Ch) tell it apart from the other pairs.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Sol_Eau_Ch Theta_Amont_Sol_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ch = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Sol_Eau_Ch Theta_Aval_Sol_Eau_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ch; }
            set { Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ch = value; }
        }

        /// <summary>
        /// Full-load COP/EER matrix for heating. XmlIgnore keeps XmlSerializer away from it because
        /// XmlSerializer cannot handle multidimensional arrays. The string property
        /// Performance_DTO_Ch below carries it in XML under the same element name, Performance_Ch.
        /// The attribute's minimum of 0 applies to the cells, but the setter does not inspect them.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ch
        {
            get { return Generateur_Thermo_TS.Performance_Ch; }
            set { Generateur_Thermo_TS.Performance_Ch = value; }
        }

        /// <summary>
        /// XML twin of Performance_Ch. Each read creates a new Outils_Data and converts the matrix
        /// currently held by the generator to text, so serialization sees the latest values. Each
        /// write parses the text and assigns the result through Performance_Ch, which hands it on
        /// to the inner generator: XML load → this setter → Performance_Ch → Generateur_Thermo_TS.
        /// Browsable(false) and EditorBrowsable(Never) hide it from property grids and
        /// IntelliSense.
        /// </summary>
        [XmlElement("Performance_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Performance_DTO_Ch
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); }
            set
            {
                this.Performance_Ch = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Full-load absorbed power matrix in kW for heating. It follows the same XmlIgnore plus
        /// string-twin pattern as Performance_Ch, so any new matrix property added here needs both
        /// halves to survive an XML round trip.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return Generateur_Thermo_TS.Pabs_Ch; }
            set { Generateur_Thermo_TS.Pabs_Ch = value; }
        }

        /// <summary>
        /// Converts Pabs_Ch to and from text on every access. The XmlElement name matches the
        /// matrix property, so the XML shows Pabs_Ch even though the string property is the member
        /// being serialized.
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Pabs_DTO_Ch
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            set
            {
                this.Pabs_Ch = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Heating indicator matrix whose cells the title describes as 1 for certification and 2
        /// for justification. It is stored as doubles like the other matrices, and the 0 to 2
        /// bounds on the attribute are not checked by this setter.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            get { return Generateur_Thermo_TS.COR_Ch; }
            set { Generateur_Thermo_TS.COR_Ch = value; }
        }

        /// <summary>
        /// String carrier for COR_Ch in XML. Reading and writing behave like Performance_DTO_Ch,
        /// with a fresh Outils_Data for each conversion.
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String COR_DTO_Ch
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
            set
            {
                this.COR_Ch = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Heating pivot status that, according to its title, is 1 for a declared value and 2 for a
        /// default value. It goes with Val_Cop_Ch and Val_Pabs_Ch below, which the titles describe
        /// as declared pivot values for use when no certified or justified performance exists. This
        /// class stores all three independently and does not enforce that combination.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RE2020.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return Generateur_Thermo_TS.Statut_Val_Pivot_Ch; }
            set { Generateur_Thermo_TS.Statut_Val_Pivot_Ch = value; }
        }

        /// <summary>
        /// Declared pivot COP/EER for heating, a plain double forwarded without any check against
        /// the attribute's minimum of 0.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        {
            get { return Generateur_Thermo_TS.Val_Cop_Ch; }
            set { Generateur_Thermo_TS.Val_Cop_Ch = value; }
        }

        /// <summary>
        /// Declared pivot absorbed power for heating, in kW according to the attribute.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get { return Generateur_Thermo_TS.Val_Pabs_Ch; }
            set { Generateur_Thermo_TS.Val_Pabs_Ch = value; }
        }
        #endregion

        #region Limites de fonctionnement
        /// <summary>
        /// Opens the operating-limit group for heating. Lim_Theta_Ch selects how source temperature
        /// limits stop the machine, and the two temperatures below give the limits themselves.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Lim_T Lim_Theta_Ch
        {
            get { return Generateur_Thermo_TS.Lim_Theta_Ch; }
            set { Generateur_Thermo_TS.Lim_Theta_Ch = value; }
        }

        /// <summary>
        /// Upper downstream limit in °C. The attribute sets a minimum of 0 here but not on
        /// Theta_Min_Am_Ch below, so by that metadata an upstream limit such as -15 °C is
        /// admissible while a negative downstream maximum is not.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Max_Av_Ch; }
            set { Generateur_Thermo_TS.Theta_Max_Av_Ch = value; }
        }

        /// <summary>
        /// Lower upstream limit in °C for heating. It has no Min in its attribute, so negative
        /// temperatures are expected to be valid input.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ch
        {
            get { return Generateur_Thermo_TS.Theta_Min_Am_Ch; }
            set { Generateur_Thermo_TS.Theta_Min_Am_Ch = value; }
        }
        #endregion

        #endregion

        #region Refroidissement 

        #region Caracteristiques pleine puissance

        /// <summary>
        /// Cooling block. It mirrors the heating block but uses its own enum types for each pairing
        /// and a different set of pairings, including water/air and extract-air/new-air machines.
        /// RentaRo_Group repeats the full-load group title used for heating.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            get { return Generateur_Thermo_TS.Statut_Donnee_Fr; }
            set { Generateur_Thermo_TS.Statut_Donnee_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Air_Eau_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Air_Eau_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air/eau en fonctionnement refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Air_Eau_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// Outdoor-air/recycled-air pair for cooling. Unlike the heating pair, its enum types carry
        /// the _Fr suffix.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Fr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Air_Exterieur_Air_Recycle_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air exterieur/air recycle en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Fr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Air_Exterieur_Air_Recycle_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Air_Exterieur_Air_Recycle_Fr = value; }
        }

        /// <summary>
        /// Groundwater/air pair. It is found only in the cooling block, and its values go to the
        /// inner generator unchanged.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_De_Nappe_Air_Fr Theta_Aval_Eau_De_Nappe_Air_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Air_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Air_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / air en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_De_Nappe_Air_Fr Theta_Amont_Eau_De_Nappe_Air_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Air_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Air_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau_Fr Theta_Aval_Eau_De_Nappe_Eau_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe / eau en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau_Fr Theta_Amont_Eau_De_Nappe_Eau_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Fr = value; }
        }

        /// <summary>
        /// According to its title, one pair covers both water/air and loop-water/air machines in
        /// cooling, so a single selection serves both machine types.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_Air_Fr Theta_Aval_Eau_Air_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_Air_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_Air_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine  eau / air et eau de boucle / air en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_Air_Fr Theta_Amont_Eau_Air_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_Air_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_Air_Fr = value; }
        }

        /// <summary>
        /// Extract-air/new-air pair for cooling, stored like every other temperature selection
        /// without any validation here.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Air_Extrait_Air_Neuf_Fr Theta_Aval_Air_Extrait_Air_Neuf_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Neuf_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Air_Extrait_Air_Neuf_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air neuf en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Air_Extrait_Air_Neuf_Fr Theta_Amont_Air_Extrait_Air_Neuf_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Neuf_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Air_Extrait_Air_Neuf_Fr = value; }
        }

        /// <summary>
        /// According to its title, one pair covers both water/water and glycol-water/water machines
        /// in cooling, whereas heating keeps separate pairs for them.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_Eau_Fr Theta_Aval_Eau_Eau_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_Eau_Fr; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_Eau_Fr = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau et eau glycolée / eau  en mode Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_Eau_Fr Theta_Amont_Eau_Eau_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_Eau_Fr; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_Eau_Fr = value; }
        }

        /// <summary>
        /// Full-load COP/EER matrix for cooling. It is hidden from XmlSerializer and carried in XML
        /// by Performance_DTO_Fr under the element name Performance_Fr.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Fr
        {
            get { return Generateur_Thermo_TS.Performance_Fr; }
            set { Generateur_Thermo_TS.Performance_Fr = value; }
        }

        /// <summary>
        /// Builds the cooling performance text from the current matrix on each read, and parses
        /// incoming text on each write before passing the result through Performance_Fr to the
        /// generator.
        /// </summary>
        [XmlElement("Performance_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Performance_DTO_Fr
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(Performance_Fr); }
            set
            {
                this.Performance_Fr = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Absorbed power matrix in kW for cooling, forwarded as a whole array.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            get { return Generateur_Thermo_TS.Pabs_Fr; }
            set { Generateur_Thermo_TS.Pabs_Fr = value; }
        }

        /// <summary>
        /// String carrier for Pabs_Fr, using the same conversion pair on Outils_Data as the other
        /// matrix twins.
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Pabs_DTO_Fr
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); }
            set
            {
                this.Pabs_Fr = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Cooling certification/justification indicator matrix. The attribute gives cell bounds of
        /// 0 to 2, and the setter does not check them.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en refroidissement.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Fr
        {
            get { return Generateur_Thermo_TS.COR_Fr; }
            set { Generateur_Thermo_TS.COR_Fr = value; }
        }

        /// <summary>
        /// String carrier for COR_Fr. Its element name keeps the matrix's own name in the XML.
        /// </summary>
        [XmlElement("COR_Fr")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String COR_DTO_Fr
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(COR_Fr); }
            set
            {
                this.COR_Fr = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Cooling pivot status. It is stored next to Val_Cop_Fr and Val_Pabs_Fr with no
        /// cross-check between them.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RE2020.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        {
            get { return Generateur_Thermo_TS.Statut_Val_Pivot_Fr; }
            set { Generateur_Thermo_TS.Statut_Val_Pivot_Fr = value; }
        }

        /// <summary>
        /// Declared pivot COP/EER for cooling, forwarded unchanged to the inner generator.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Fr
        {
            get { return Generateur_Thermo_TS.Val_Cop_Fr; }
            set { Generateur_Thermo_TS.Val_Cop_Fr = value; }
        }

        /// <summary>
        /// Declared pivot absorbed power for cooling, in kW.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Fr
        {
            get { return Generateur_Thermo_TS.Val_Pabs_Fr; }
            set { Generateur_Thermo_TS.Val_Pabs_Fr = value; }
        }
        #endregion

        #region Limites de fonctionnement
        /// <summary>
        /// Cooling operating limits. They follow the heating layout: a limit mode, then a
        /// downstream maximum with Min 0 and an upstream minimum without Min.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Lim_T Lim_Theta_Fr
        {
            get { return Generateur_Thermo_TS.Lim_Theta_Fr; }
            set { Generateur_Thermo_TS.Lim_Theta_Fr = value; }
        }

        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Max_Av_Fr; }
            set { Generateur_Thermo_TS.Theta_Max_Av_Fr = value; }
        }

        /// <summary>
        /// Lower upstream limit for cooling in °C. No minimum is declared, so negative values pass.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Fr
        {
            get { return Generateur_Thermo_TS.Theta_Min_Am_Fr; }
            set { Generateur_Thermo_TS.Theta_Min_Am_Fr = value; }
        }
        #endregion

        #endregion

        #region Ecs

        #region Caracteristiques pleine puissance

        /// <summary>
        /// Domestic hot water block. It has its own full-load group and offers air/water,
        /// groundwater/water, glycol-water/water and ground/water pairs, each with Ecs-specific
        /// enum types.
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            get { return Generateur_Thermo_TS.Statut_Donnee_Ecs; }
            set { Generateur_Thermo_TS.Statut_Donnee_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Aval_Air_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Amont_Air_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_De_Nappe_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_De_Nappe_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Aval_Eau_Glycolee_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Amont_Eau_Glycolee_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Aval_Sol_Eau_Ecs = value; }
        }

        [RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
        public RE2020.Extensions.Enums.E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ecs; }
            set { Generateur_Thermo_TS.Theta_Amont_Sol_Eau_Ecs = value; }
        }

        /// <summary>
        /// Full-load COP/EER matrix for hot water. It uses the same XmlIgnore pattern and is
        /// carried in XML by Performance_DTO_Ecs.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Performance_Ecs
        {
            get { return Generateur_Thermo_TS.Performance_Ecs; }
            set { Generateur_Thermo_TS.Performance_Ecs = value; }
        }

        /// <summary>
        /// On each access it converts between the hot-water performance matrix and its text form. A
        /// write replaces the whole matrix on the generator, not individual cells.
        /// </summary>
        [XmlElement("Performance_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Performance_DTO_Ecs
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); }
            set
            {
                this.Performance_Ecs = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Absorbed power matrix in kW for hot water.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ecs
        {
            get { return Generateur_Thermo_TS.Pabs_Ecs; }
            set { Generateur_Thermo_TS.Pabs_Ecs = value; }
        }

        /// <summary>
        /// String carrier for Pabs_Ecs in XML, converted afresh on every read and write.
        /// </summary>
        [XmlElement("Pabs_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String Pabs_DTO_Ecs
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); }
            set
            {
                this.Pabs_Ecs = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Hot-water certification/justification indicator matrix, bounded 0 to 2 by attribute
        /// metadata only.
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ecs
        {
            get { return Generateur_Thermo_TS.COR_Ecs; }
            set { Generateur_Thermo_TS.COR_Ecs = value; }
        }

        /// <summary>
        /// String carrier for COR_Ecs. It uses the element name COR_Ecs so the XML matches the
        /// matrix property.
        /// </summary>
        [XmlElement("COR_Ecs")]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public String COR_DTO_Ecs
        {
            get { return new RE2020.Extensions.Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); }
            set
            {
                this.COR_Ecs = new RE2020.Extensions.Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Hot-water pivot status. It goes with Val_Cop_Ecs and Val_Pabs_Ecs below, each stored
        /// separately on the generator.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RE2020.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get { return Generateur_Thermo_TS.Statut_Val_Pivot_Ecs; }
            set { Generateur_Thermo_TS.Statut_Val_Pivot_Ecs = value; }
        }

        /// <summary>
        /// Declared pivot COP/EER for hot water. It is a plain double with no range check in this
        /// setter.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs
        {
            get { return Generateur_Thermo_TS.Val_Cop_Ecs; }
            set { Generateur_Thermo_TS.Val_Cop_Ecs = value; }
        }

        /// <summary>
        /// Declared pivot absorbed power for hot water, in kW.
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get { return Generateur_Thermo_TS.Val_Pabs_Ecs; }
            set { Generateur_Thermo_TS.Val_Pabs_Ecs = value; }
        }
        #endregion

        #region Limites de fonctionnement
        /// <summary>
        /// Hot-water operating limits, laid out like the heating and cooling limits.
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public RE2020.Extensions.Enums.E_Lim_T Lim_Theta_Ecs
        {
            get { return Generateur_Thermo_TS.Lim_Theta_Ecs; }
            set { Generateur_Thermo_TS.Lim_Theta_Ecs = value; }
        }

        /// <summary>
        /// Upper downstream limit for hot water in °C. The attribute sets a minimum of 0.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Max_Av_Ecs; }
            set { Generateur_Thermo_TS.Theta_Max_Av_Ecs = value; }
        }

        /// <summary>
        /// Lower upstream limit for hot water in °C. Negative values are allowed by its metadata.
        /// </summary>
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = "°C", Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            get { return Generateur_Thermo_TS.Theta_Min_Am_Ecs; }
            set { Generateur_Thermo_TS.Theta_Min_Am_Ecs = value; }
        }
        #endregion

        #endregion

        #region Fonctionnement en charge réelle

        /// <summary>
        /// Real-load behaviour for heating. This group holds the part-load status, the compressor
        /// mode, the continuous-operation status with its minimum load rate and correction, the
        /// auxiliaries share and the emitter type. Each value is forwarded to the inner generator,
        /// and none of them is marked DataMember.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
        public RE2020.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get { return Generateur_Thermo_TS.Statut_Fonct_Part_Ch; }
            set { Generateur_Thermo_TS.Statut_Fonct_Part_Ch = value; }
        }

        /// <summary>
        /// Compressor operating type for heating. Its enum comes from the RE2020.Extensions
        /// namespace rather than RE2020.Extensions.Enums like most others here.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
        public RE2020.Extensions.E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return Generateur_Thermo_TS.Fonctionnement_Compresseur_Ch; }
            set { Generateur_Thermo_TS.Fonctionnement_Compresseur_Ch = value; }
        }

        /// <summary>
        /// Status of the values used to set up continuous operation in heating. Its enum comes from
        /// RE2020.Entree, the same type used by Statut_Taux_Ch.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
        public RE2020.Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Ch; }
            set { Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Ch = value; }
        }

        /// <summary>
        /// Minimum load rate in continuous heating operation, given as a fraction bounded 0 to 1 by
        /// the attribute, so 0.3 means 30 %. The setter accepts any double.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            get { return Generateur_Thermo_TS.LRcontmin_Ch; }
            set { Generateur_Thermo_TS.LRcontmin_Ch = value; }
        }

        /// <summary>
        /// Performance correction applied at LRcontmin_Ch. The attribute bounds it to 0 to 2, so a
        /// value of 1 would leave performance unchanged if it is used as a multiplier.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            get { return Generateur_Thermo_TS.CCP_LRcontmin_Ch; }
            set { Generateur_Thermo_TS.CCP_LRcontmin_Ch = value; }
        }

        /// <summary>
        /// Heating auxiliaries status. Its attribute value is 0, unlike the other status
        /// properties, whose attribute value is 1.
        /// </summary>
        [RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0")]
        public RE2020.Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return Generateur_Thermo_TS.Statut_Taux_Ch; }
            set { Generateur_Thermo_TS.Statut_Taux_Ch = value; }
        }

        /// <summary>
        /// Share of auxiliary electrical power in total electrical power for heating, as a fraction
        /// from 0 to 1. For example, 0.05 means 5 % of the electrical power goes to auxiliaries.
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            get { return Generateur_Thermo_TS.Taux_Ch; }
            set { Generateur_Thermo_TS.Taux_Ch = value; }
        }

        /// <summary>
        /// Emitter typology for heating, stored on the inner generator.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1")]
        public RE2020.Extensions.Enums.E_Emetteur Typo_Emetteur_Ch
        {
            get { return Generateur_Thermo_TS.Typo_Emetteur_Ch; }
            set { Generateur_Thermo_TS.Typo_Emetteur_Ch = value; }
        }

        /// <summary>
        /// Cooling real-load settings. The group title repeats the heating one and holds the
        /// cooling counterparts of the part-load status, compressor mode, continuous-operation
        /// status, LRcontmin and its correction.
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle en refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
        {
            get { return Generateur_Thermo_TS.Statut_Fonct_Part_Fr; }
            set { Generateur_Thermo_TS.Statut_Fonct_Part_Fr = value; }
        }

        /// <summary>
        /// Compressor operating type for cooling, forwarded like its heating counterpart.
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en refroidissement", Value = "1")]
        public RE2020.Extensions.E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get { return Generateur_Thermo_TS.Fonctionnement_Compresseur_Fr; }
            set { Generateur_Thermo_TS.Fonctionnement_Compresseur_Fr = value; }
        }

        /// <summary>
        /// Status of the values used to set up continuous operation in cooling.
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en refroidissement", Value = "1")]
        public RE2020.Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        {
            get { return Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Fr; }
            set { Generateur_Thermo_TS.Statut_Fonctionnement_Continu_Fr = value; }
        }

        /// <summary>
        /// Minimum load rate in continuous cooling operation, a fraction from 0 to 1 according to
        /// the attribute. The setter does not clamp it.
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            get { return Generateur_Thermo_TS.LRcontmin_Fr; }
            set { Generateur_Thermo_TS.LRcontmin_Fr = value; }
        }

        /// <summary>
        /// Performance correction at LRcontmin_Fr, bounded 0 to 2 by metadata only.
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            get { return Generateur_Thermo_TS.CCP_LRcontmin_Fr; }
            set { Generateur_Thermo_TS.CCP_LRcontmin_Fr = value; }
        }

        /// <summary>
        /// Emitter typology for cooling. It is the last forwarded value and, like the rest, is held
        /// only by the inner generator.
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission pour le refroidissement", Value = "1")]
        public RE2020.Extensions.Enums.E_Emetteur Typo_Emetteur_Fr
        {
            get { return Generateur_Thermo_TS.Typo_Emetteur_Fr; }
            set { Generateur_Thermo_TS.Typo_Emetteur_Fr = value; }
        }
        #endregion

        #endregion
    }
}
