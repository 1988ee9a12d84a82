using RE2020.GARTARADecoration;
using System.Xml.Serialization;



namespace RE2020
{
    public abstract class RT_Data_Generateur_Thermodynamique : RT_Data_Generateur, IData_Generateur_Thermodynamique
    {
        /// <summary>
        /// Get-only and excluded from XML, so serialized data never carries it. Subclasses supply
        /// the value.
        /// </summary>
        [XmlIgnore]
        public abstract RT_Id_Fl_Amont Id_Fl_Amont { get; }

        // Ce champ est un legacy. Il sert uniquement à fournir l'Id_Source_Amont lors des vérifications sur le réseau lors du calcul du BBio.
        public virtual int Id_Source_Amont { get; set; }
    }
}
