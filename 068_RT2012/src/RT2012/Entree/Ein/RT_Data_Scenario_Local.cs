/*
 * Holds the scenario data for one room: a name, scalar peak values, an occupant count and six 2D
 * float tables, plus a typed collection of such objects. Each table is a float[,] kept out of XML
 * by XmlIgnore and carried instead by a string property that converts through Outils_Data in both
 * directions. The constructor allocates the three JourHeure tables as 7×24 and the three
 * MoisSemaine tables as 12×5. The collection class exposes the base List through a typed indexer
 * and Add.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Entree.Ein;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace RT2012.Entree.Ein
{
	/// <summary>
	/// Classe gérant le fonctionnement de l'équipement intérieur (apport métaboliques ou extérieur )
	/// </summary>
	
    public class RT_Data_Scenario_Local : RT_Data_Objet_Base
    {

        #region Champs privés
        string m_NomLocal = "";
        /// <summary>
        /// Unlike the other scalars, Rat_loc starts at 1 rather than 0, so an object that never has
        /// it set still carries 1.
        /// </summary>
        private float m_Rat_loc = 1;
        private float m_Qmax_occ = 0;
        private float m_Qmax_proc = 0;
        private float m_Wmax_occ = 0;
        private float m_Wmax_proc = 0;
        private float m_N_occ_Nom = 0;
        /// <summary>
        /// Shapes are fixed only by the constructor: the JourHeure tables are [7, 24], so valid
        /// indexes run 0–6 and 0–23, and the MoisSemaine tables are [12, 5], so valid indexes run
        /// 0–11 and 0–4.
        /// </summary>
        private float[,] mTxOccJourHeure;
        private float[,] mTxOccMoisSemaine;
        private float[,] m_Ind_Qmax_proc_JourHeure;
        private float[,] mInd_Qmax_proc_MoisSemaine;
        private float[,] m_Ind_Wmax_proc_JourHeure;
        private float[,] mInd_Wmax_proc_MoisSemaine;
        #endregion

        #region Attributs publics
        /// <summary>
        /// Nom du local pour aider la recherche dans le projet
        /// </summary>
        public string NomLocal
        {
            get { return m_NomLocal; }
            set { m_NomLocal = value; }
        }
        public float Rat_loc
        {
            get { return m_Rat_loc; }
            set { m_Rat_loc = value; }
        }
        public float Qmax_occ
        {
            get { return m_Qmax_occ; }
            set { m_Qmax_occ = value; }
        }
        public float Qmax_proc
        {
            get { return m_Qmax_proc; }
            set { m_Qmax_proc = value; }
        }
        public float Wmax_occ
        {
            get { return m_Wmax_occ; }
            set { m_Wmax_occ = value; }
        }
        public float Wmax_proc
        {
            get { return m_Wmax_proc; }
            set { m_Wmax_proc = value; }
        }

        /// <summary>
        /// XmlSerializer cannot handle multidimensional arrays, so the raw table is ignored and
        /// serialized through the matching DTO string property.
        /// </summary>
        [XmlIgnore]
        public float[,] TxOccJourHeure { get => mTxOccJourHeure; set => mTxOccJourHeure = value; }

        /// <summary>
        /// The DTO setter assigns whatever array the conversion returns, so after XML load the
        /// table's shape comes from the stored string, not from the constructor's allocation.
        /// </summary>
        [XmlElement("TxOccJourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string TxOccJourHeureDTO
        {
            // A new Outils_Data instance is created on every get and set, and the whole table is
            // converted each time, so reading this property inside a loop repeats the full
            // conversion.
            get => new Outils_Data().ConvertFloat2DArrayToString(TxOccJourHeure);
            set => TxOccJourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        [XmlIgnore]
        public float[,] TxOccMoisSemaine { get => mTxOccMoisSemaine; set => mTxOccMoisSemaine = value; }

        [XmlElement("TxOccMoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string TxOccMoisSemaineDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(TxOccMoisSemaine);
            set => TxOccMoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        [XmlIgnore]
        public float[,] Ind_Qmax_proc_JourHeure { get => m_Ind_Qmax_proc_JourHeure; set => m_Ind_Qmax_proc_JourHeure = value; }

        [XmlElement("Ind_Qmax_proc_JourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Qmax_proc_JourHeureDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Qmax_proc_JourHeure);
            set => Ind_Qmax_proc_JourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        [XmlIgnore]
        public float[,] Ind_Qmax_proc_MoisSemaine { get => mInd_Qmax_proc_MoisSemaine; set => mInd_Qmax_proc_MoisSemaine = value; }

        [XmlElement("Ind_Qmax_proc_MoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Qmax_proc_MoisSemaineDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Qmax_proc_MoisSemaine);
            set => Ind_Qmax_proc_MoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        [XmlIgnore]
        public float[,] Ind_Wmax_proc_JourHeure { get => m_Ind_Wmax_proc_JourHeure; set => m_Ind_Wmax_proc_JourHeure = value; }

        [XmlElement("Ind_Wmax_proc_JourHeure")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Wmax_proc_JourHeureDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Wmax_proc_JourHeure);
            set => Ind_Wmax_proc_JourHeure = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        [XmlIgnore]
        public float[,] Ind_Wmax_proc_MoisSemaine { get => mInd_Wmax_proc_MoisSemaine; set => mInd_Wmax_proc_MoisSemaine = value; }

        [XmlElement("Ind_Wmax_proc_MoisSemaine")]
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public string Ind_Wmax_proc_MoisSemaineDTO
        {
            get => new Outils_Data().ConvertFloat2DArrayToString(Ind_Wmax_proc_MoisSemaine);
            set => Ind_Wmax_proc_MoisSemaine = new Outils_Data().ConvertStringToFloat2DArray(value);
        }

        /// <summary>
        /// N_occ_Nom has no XML attributes, so as a public read-write property it is serialized
        /// under its own name.
        /// </summary>
        public float N_occ_Nom { get => m_N_occ_Nom; set => m_N_occ_Nom = value; }
        /// <summary>
        /// puissance_auto_conso is internal, so XmlSerializer skips it; its value is not kept
        /// across an XML save and load.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal float puissance_auto_conso { get; set; }

        #endregion
        #region Fonctions start & destroy

        /// <summary>
        /// During XML deserialization this constructor runs first, and the DTO setters then replace
        /// the preallocated tables with the parsed ones.
        /// </summary>
        public RT_Data_Scenario_Local()
        {
            m_Ind_Qmax_proc_JourHeure = new float[7, 24];
            m_Ind_Wmax_proc_JourHeure = new float[7, 24];
            mTxOccJourHeure = new float[7, 24];
            mInd_Qmax_proc_MoisSemaine = new float[12, 5];
            mInd_Wmax_proc_MoisSemaine = new float[12, 5];
            mTxOccMoisSemaine = new float[12, 5];
        }
        ~RT_Data_Scenario_Local()
        {
            m_Ind_Qmax_proc_JourHeure = null;
            m_Ind_Wmax_proc_JourHeure = null;
            mTxOccJourHeure = null;
            mInd_Qmax_proc_MoisSemaine = null;
            mInd_Wmax_proc_MoisSemaine = null;
            mTxOccMoisSemaine = null;
        }
        #endregion
    }//-fin de la classe RT_Data_Scenario_Local

    /// <summary>
    /// Classe gérant la collection d'objets métier de type RT_Data_Scenario_Local 
    /// </summary>
    public class RT_Data_Scenario_Local_Collection : RT_Data_Base_Collection
    {
        #region Fonctions start & destroy
        public RT_Data_Scenario_Local_Collection()
        {
        }
        ~RT_Data_Scenario_Local_Collection()
        {
        }
        #endregion

        /// <summary>
        /// The indexer hides the base one with a get-only typed version; it casts each element, so
        /// an item of another type placed in the list through the base class makes this cast throw
        /// InvalidCastException.
        /// </summary>
        public new RT_Data_Scenario_Local this[int aIndice]
        {
            get { return (RT_Data_Scenario_Local)base.List[aIndice]; }
        }

        public void Add(RT_Data_Scenario_Local aScenarioLocal)
        {
            // No check for duplicates is made here, so the same instance can be added more than
            // once.
            List.Add(aScenarioLocal);
        }

    }//-fin de la classe RT_Data_Scenario_Local_Collection
}
