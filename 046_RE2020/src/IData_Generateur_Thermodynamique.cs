using System.Xml.Serialization;
using RE2020.GARTARADecoration;


namespace RE2020
{
    /// <summary>
    /// The upstream source is referenced by int index. The upstream fluid is an RT_Id_Fl_Amont
    /// code.
    /// </summary>
    public interface IData_Generateur_Thermodynamique : IRT_Data_Generateur
    {
        // Source amont ayant pour identification l'index
        int Id_Source_Amont { get; }

        // Donnée hydraulique
        [XmlIgnore]
        RT_Id_Fl_Amont Id_Fl_Amont { get;}
    }
}
