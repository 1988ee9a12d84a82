#region Path et encodage
// RT_Source_Ballon_Appoint_Thermodynamique.cs : Données d'entrée des fonctions Générateur et Capteur thermodynamique
#endregion
#region version log
/* RT_Source_Ballon_Appoint_Thermodynamique.cs
 * 02/06/2025
 * */
#endregion

using System.Xml.Serialization;

#region Using directive
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;
#endregion

namespace RE2020
{
    /// <summary>
    /// Récupère les propriétés pour la thermodynamique
    /// </summary>
#if ! SILENT
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Appoint_Thermodynamique))]
#endif
    [XmlRoot("Source_Ballon_Appoint_Thermodynamique")]
    public abstract class RT_Data_Source_Ballon_Appoint_Thermodynamique : RT_Data_Source_Ballon_Appoint
    {
        #region Properties
        /// <inheritdoc />
        [XmlIgnore]
        public virtual int Id_Source_Amont { get; set; }
        /// <inheritdoc />
        [XmlIgnore]
        public virtual RT_Id_Fl_Amont Id_Fl_Amont => (m_generateur as RT_Data_Generateur_Thermodynamique).Id_Fl_Amont;
        #endregion
    }
}
