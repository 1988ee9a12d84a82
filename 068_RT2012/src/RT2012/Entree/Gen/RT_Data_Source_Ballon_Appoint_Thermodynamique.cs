using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Classe pour les données d'entrée du thermique relatives à un ballon d'appoint
    /// </summary>

    //Partie non affichée par le service
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Gen.RT_Data_Source_Ballon_Appoint_Thermodynamique")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Thermodynamique))]
    [XmlRoot("Source_Ballon_Appoint_Thermodynamique")]
    [Export(typeof(IRT_Data_Source_Ballon_Appoint))]
    public abstract class RT_Data_Source_Ballon_Appoint_Thermodynamique : RT_Data_Source_Ballon_Appoint
    {
        /// <summary>
        /// Serialized as a plain value, unlike Id_Fl_Amont, which is derived.
        /// </summary>
        public virtual  int Id_Source_Amont {get;set;}
        /// <summary>
        /// Kept out of XML because it is read from the attached generator; it throws if
        /// m_generateur is null or is not an RT_Data_Generateur_Thermodynamique.
        /// </summary>
        [XmlIgnore]
        public virtual  RT_Id_Fl_Amont Id_Fl_Amont { get { return (m_generateur as RT_Data_Generateur_Thermodynamique).Id_Fl_Amont; } }
    }
}
