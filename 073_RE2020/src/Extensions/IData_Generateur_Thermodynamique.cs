/*
 * Extends IRT_Data_Generateur with a read-only Id_Source_Amont and Id_Fl_Amont, adding nothing
 * else to the generator data contract.
 */
using RE2020.Extensions.Enums;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface IData_Generateur_Thermodynamique : IRT_Data_Generateur
    {
        int Id_Source_Amont { get; }

        /// <summary>
        /// XmlIgnore makes XmlSerializer skip Id_Fl_Amont, so that value is neither written to nor
        /// read from XML.
        /// </summary>
        [XmlIgnore]
        RT_Id_Fl_Amont Id_Fl_Amont { get; }
    }
}
