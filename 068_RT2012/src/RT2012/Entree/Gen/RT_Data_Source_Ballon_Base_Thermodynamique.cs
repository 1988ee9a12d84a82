using RT2012.Extensions;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Classe pour les données d'entrée du thermique relatives à un ballon d'appoint par défaut
    /// </summary>
    
    //Partie non affichée par le service
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Base_Thermodynamique")]
    public abstract class RT_Data_Source_Ballon_Base_Thermodynamique : RT_Data_Source_Ballon_Base, IData_Generateur_Thermodynamique
    {
        /// <summary>
        /// Serialized as a plain value, unlike Id_Fl_Amont.
        /// </summary>
        public virtual  int Id_Source_Amont { get; set; }
        /// <summary>
        /// Derived from the attached generator and not written to XML; it fails if m_generateur is
        /// null or of another type.
        /// </summary>
        [XmlIgnore]
        public virtual  RT_Id_Fl_Amont Id_Fl_Amont { get { return (m_generateur as RT_Data_Generateur_Thermodynamique).Id_Fl_Amont; } }
    }
}
