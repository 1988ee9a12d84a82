/*
 * Holds the scenario data of one zone: fourteen two-dimensional matrices, a few float settings, a
 * usage choice and a collection of local scenarios, with no calculation. Each matrix has an array
 * property marked XmlIgnore for code and a string DTO property that XmlSerializer reads and
 * writes, converting through Outils_Data both ways. The constructor allocates twelve of the
 * matrices at 7 by 24 or 12 by 5, and the two MobZone ones stay null. On load, the DTO setters
 * replace the arrays wholesale, so an array reference taken before loading no longer points at the
 * zone's data.
 */
#region Using
using System.Xml;
using System.Xml.Serialization;
using System.ComponentModel;
using RT2012.Extensions;
using RentaRo;
#endregion
namespace RT2012.Entree.Ein
{
    /// <summary>
    /// Classe des Zones (Data pure)
    /// </summary>
    public class RT_Data_Scenario_Zone : RT_Data_Objet_Base
    {
        #region DTO   
        /// <summary>
        /// XmlSerializer cannot write a float[,], so each matrix travels as a string element
        /// instead. The getter flattens the array, and the setter replaces the whole array with one
        /// parsed from the text, so after loading the matrix's shape comes from the string, not
        /// from the constructor.
        /// </summary>
        [XmlElement("IndChaudJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndChaudJourHeureDTO
        {
            // A new Outils_Data is built on every access, and each read converts every cell, 168
            // of them for a 7 by 24 matrix.
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndChaudJourHeure); }
            set { this.IndChaudJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }

        /// <summary>
        /// This is the month-week counterpart of the entry above. It does the same round trip over
        /// a 12 by 5 matrix, which has 60 cells.
        /// </summary>
        [XmlElement("IndChaudMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndChaudMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndChaudMoisSemaine); }
            set { this.IndChaudMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("IndFroidJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndFroidJourHeureDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndFroidJourHeure); }
            set { this.IndFroidJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("IndFroidMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndFroidMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndFroidMoisSemaine); }
            set { this.IndFroidMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("OccZoneJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string OccZoneJourHeureDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.OccZoneJourHeure); }
            set { this.OccZoneJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("OccZoneMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string OccZoneMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.OccZoneMoisSemaine); }
            set { this.OccZoneMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        /// <summary>
        /// The MobZone matrices are not allocated by the constructor, so unless MobZoneJourHeure
        /// was assigned first, this getter passes a null array to the converter.
        /// </summary>
        [XmlElement("MobZoneJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string MobZoneJourHeureDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.MobZoneJourHeure); }
            set { this.MobZoneJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("MobZoneMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string MobZoneMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.MobZoneMoisSemaine); }
            set { this.MobZoneMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        /// <summary>
        /// The IndVent pair uses the int converters because its matrices are int[,], the only
        /// integer matrices in the class.
        /// </summary>
        [XmlElement("IndVentJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndVentJourHeureDTO
        {
            get { return new Outils_Data().ConvertInt2DArrayToString(this.IndVentJourHeure); }
            set { this.IndVentJourHeure = new Outils_Data().ConvertStringToInt2DArray(value); }
        }
        /// <summary>
        /// With no XmlElement attribute, XmlSerializer writes this property under its own name,
        /// IndVentMoisSemaineDTO, so renaming it changes the stored XML.
        /// </summary>
        public string IndVentMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertInt2DArrayToString(this.IndVentMoisSemaine); }
            set { this.IndVentMoisSemaine = new Outils_Data().ConvertStringToInt2DArray(value); }
        }
        [XmlElement("IndEclairageJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndEclairageJourHeureDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndEclairageJourHeure); }
            set { this.IndEclairageJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("IndEclairageMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndEclairageMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndEclairageMoisSemaine); }
            set { this.IndEclairageMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("IndECSJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndECSJourHeureDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndECSJourHeure); }
            set { this.IndECSJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
        [XmlElement("IndECSMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string IndECSMoisSemaineDTO
        {
            get { return new Outils_Data().ConvertFloat2DArrayToString(this.IndECSMoisSemaine); }
            set { this.IndECSMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value); }
        }
		
        #endregion
		
        /// <summary>
        /// The six theta values start at 0.0 and are public read/write properties without
        /// XmlIgnore, so XmlSerializer writes them by property name.
        /// </summary>
        private float m_theta_iich_Plus = 0.0f;
        private float m_theta_iifr_Plus = 0.0f;
        private float m_theta_iich_zero = 0.0f;
        private float m_theta_iifr_zero = 0.0f;
        private float m_theta_iich_moins = 0.0f;
        private float m_theta_iifr_moins = 0.0f;
        /// <summary>
        /// Backs ChoixMatriceScenario, a property with a different name, and holds the RT_Usage
        /// zero value until it is set.
        /// </summary>
        private RT2012.Extensions.RT_Usage mTypeScenario;
        private float mECS_Nocc = 0.0f;
        private float m_Nocc_Custom = 0.0f;
        private float mECS_L_Semaine_Unite = 0.0f;
        /// <summary>
        /// Created eagerly, so Scenario_Local_Collection is non-null on a new instance. The setter
        /// accepts any replacement, including null.
        /// </summary>
        private RT_Data_Scenario_Local_Collection mScenario_Local_Collection = new RT_Data_Scenario_Local_Collection(); 

        /// <summary>
        /// Matrix storage. Each of these twelve arrays is allocated by the constructor at a fixed
        /// shape. The MobZone pair has no field here.
        /// </summary>
        private float[,] mIndChaudJourHeure;
        private float[,] mIndChaudMoisSemaine;
        private float[,] mIndFroidJourHeure;
        private float[,] mIndFroidMoisSemaine;
        private float[,] mOccZoneJourHeure;
        private float[,] mOccZoneMoisSemaine;
        private int[,] mIndVentJourHeure;
        private int[,] mIndVentMoisSemaine;
        private float[,] mIndEclairageJourHeure;
        private float[,] mIndEclairageMoisSemaine;
        private float[,] mIndECSJourHeure;
        private float[,] mIndECSMoisSemaine;

        #region Accesseurs
        public RT_Data_Scenario_Local_Collection Scenario_Local_Collection
        {
            get { return this.mScenario_Local_Collection; }
            set { this.mScenario_Local_Collection = value; }
        }
        /// <summary>
        /// XML uses the property name ChoixMatriceScenario, not the field's name, so renaming the
        /// property changes the stored element.
        /// </summary>
        public RT2012.Extensions.RT_Usage ChoixMatriceScenario
        {
            get { return this.mTypeScenario; }

            set { this.mTypeScenario = value; }
        }
        public float theta_iich_Plus
        {
            get { return this.m_theta_iich_Plus; }
            set { this.m_theta_iich_Plus = value; }
        }

        public float theta_iifr_Plus
        {
            get { return this.m_theta_iifr_Plus; }
            set { this.m_theta_iifr_Plus = value; }
        }
        public float theta_iich_zero
        {
            get { return this.m_theta_iich_zero; }
            set { this.m_theta_iich_zero = value; }
        }

        public float theta_iifr_zero
        {
            get { return this.m_theta_iifr_zero; }
            set { this.m_theta_iifr_zero = value; }
        }
        public float theta_iich_moins
        {
            get { return this.m_theta_iich_moins; }
            set { this.m_theta_iich_moins = value; }
        }

        public float theta_iifr_moins
        {
            get { return this.m_theta_iifr_moins; }
            set { this.m_theta_iifr_moins = value; }
        }

        /// <summary>
        /// The getter returns the stored array itself, and the setter keeps the caller's reference.
        /// Writes through either side therefore change the zone's data, and no copy or size check
        /// is made.
        /// </summary>
        [XmlIgnore]
        public float[,] IndChaudJourHeure
        {
            get { return mIndChaudJourHeure; }
            set { mIndChaudJourHeure = value; }
        }
        [XmlIgnore]
        public float[,] IndChaudMoisSemaine
        {
            get { return mIndChaudMoisSemaine; }
            set { this.mIndChaudMoisSemaine = value; }
        }
        [XmlIgnore]
        public float[,] IndFroidJourHeure
        {
            get { return mIndFroidJourHeure ; }
            set { mIndFroidJourHeure = value; }
        }
        [XmlIgnore]
        public float[,] IndFroidMoisSemaine
        {
            get { return mIndFroidMoisSemaine; }
            set { mIndFroidMoisSemaine = value; }
        }
        [XmlIgnore]
        public float[,] OccZoneJourHeure
        {
            get { return mOccZoneJourHeure; }
            set { mOccZoneJourHeure = value; }
        }
        [XmlIgnore]
        public float[,] OccZoneMoisSemaine
        {
            get { return mOccZoneMoisSemaine; }
            set { mOccZoneMoisSemaine = value; }
        }
        /// <summary>
        /// These are auto-properties with no allocation in the constructor, so both are null on a
        /// new instance until assigned or loaded through their DTO setters.
        /// </summary>
        [XmlIgnore]
        public float[,] MobZoneJourHeure { get; set; }
        [XmlIgnore]
        public float[,] MobZoneMoisSemaine { get; set; }
        [XmlIgnore]
        public int[,] IndVentJourHeure
        {
            get { return mIndVentJourHeure; }
            set { mIndVentJourHeure = value; }
        }
        
        [XmlIgnore]
        public int[,] IndVentMoisSemaine
        {
            get { return mIndVentMoisSemaine; }
            set { mIndVentMoisSemaine = value; }
        }
        [XmlIgnore]
        public float[,] IndEclairageJourHeure
        {
            get { return mIndEclairageJourHeure; }
            set { mIndEclairageJourHeure = value; }
        }
        [XmlIgnore]
        public float[,] IndEclairageMoisSemaine
        {
            get { return mIndEclairageMoisSemaine; }
            set { mIndEclairageMoisSemaine = value; }
        }
        /// <summary>
        /// ECS_Nocc, ECS_L_Semaine_Unite and Nocc_Custom start at 0.0 and, lacking XmlIgnore, are
        /// written to XML under their property names.
        /// </summary>
        public float ECS_Nocc
        {
            get { return this.mECS_Nocc; }
            set { this.mECS_Nocc = value; }
        }
        public float ECS_L_Semaine_Unite
        {
            get { return mECS_L_Semaine_Unite; }
            set { mECS_L_Semaine_Unite = value; }
        }
        [XmlIgnore]
        public float[,] IndECSJourHeure
        {
            get { return mIndECSJourHeure; }
            set { mIndECSJourHeure = value; }
        }
        [XmlIgnore]
        public float[,] IndECSMoisSemaine
        {
            get { return mIndECSMoisSemaine; }
            set { mIndECSMoisSemaine = value; }
        }
        public float Nocc_Custom
        {
            get { return this.m_Nocc_Custom; }
            set { this.m_Nocc_Custom = value; }
        }

        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Scenario_Zone()
        {
            // These six are 7 by 24: GetLength(0) is 7 and GetLength(1) is 24, giving 168 cells
            // each, all zero-filled by the runtime. IndVent is the int one.
            mIndChaudJourHeure = new float[7, 24];
            mIndFroidJourHeure = new float[7, 24];
            mIndEclairageJourHeure = new float[7, 24];
            mIndVentJourHeure = new int[7, 24];
            mOccZoneJourHeure = new float[7, 24];
            mIndECSJourHeure = new float[7, 24];
			// These six are 12 by 5, giving 60 cells each. Loading from XML replaces them through
			// the DTO setters, so a loaded object's shapes are whatever the stored strings decode
			// to.
			mIndChaudMoisSemaine = new float[12, 5];
            mIndFroidMoisSemaine = new float[12, 5];
            mIndEclairageMoisSemaine = new float[12, 5];
            mIndVentMoisSemaine = new int[12, 5];
            mOccZoneMoisSemaine = new float[12, 5];
            mIndECSMoisSemaine = new float[12, 5];
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Scenario_Zone()
        {

        }

    }
}
