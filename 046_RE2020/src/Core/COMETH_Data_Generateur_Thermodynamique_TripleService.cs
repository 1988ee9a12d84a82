/*
 * Base record for triple-service thermodynamic generators, adding the thermodynamic and RT
 * generator interfaces to COMETH_Data_Generateur. It redeclares Id_Parent_Production_Stockage,
 * which hides the base property with separate storage. It keeps Id_Source_Amont and Id_Fl_Amont in
 * protected fields that subclasses can reach directly.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Thermodynamique_TripleService : COMETH_Data_Generateur, IData_Generateur_Thermodynamique, IRT_Data_Generateur
    {

        // ------------------------------------------------------------------
        // membres privés
        // ------------------------------------------------------------------
        protected int m_Id_Source_Amont;
        /// <summary>
        /// Protected so that subclasses can read and write these values without going through the
        /// properties.
        /// </summary>
        protected RT_Id_Fl_Amont m_Id_Fl_Amont;

        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_TripleService()
        {
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public int Id_Parent_Production_Stockage { get; set; }

        /// <summary>
        /// Plain pass-through to m_Id_Source_Amont, so a subclass writing the field directly
        /// changes what this property returns.
        /// </summary>
        public int Id_Source_Amont
        {
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            get { return m_Id_Fl_Amont; }
            set { m_Id_Fl_Amont = value; }
        }
    }
}
