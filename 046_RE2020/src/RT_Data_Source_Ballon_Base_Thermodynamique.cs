using System.Xml.Serialization;


namespace RE2020
{
    /// <summary>
    /// Base for heat-pump sources. Id_Source_Amont is stored on the source itself, not the
    /// generator.
    /// </summary>
    public abstract class RT_Data_Source_Ballon_Base_Thermodynamique : RT_Data_Source_Ballon_Base, IData_Generateur_Thermodynamique, IRT_Data_Generateur
    {
        #region Implementation IData_Generateur_Thermodynamique Members

        /// <summary>
        /// Identifier du type de fluide amont
        /// </summary>
        [XmlIgnore]
        public virtual RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Throws if the generator set by a derived class is not an
            // RT_Data_Generateur_Thermodynamique.
            get { return (this.m_generateur as RT_Data_Generateur_Thermodynamique).Id_Fl_Amont; }
        }

        /// <summary>
        /// Identifier de la source amont
        /// </summary>
        public virtual int Id_Source_Amont { get; set; }

        #endregion

        protected RT_Data_Source_Ballon_Base_Thermodynamique() : base() { }
    }
}
