using System.Xml.Serialization;
using RE2020.GARTARADecoration;
namespace RE2020
{
    /// <summary>
    /// Type de ventilation pour Génerateur à Combustion Hybride
    /// </summary>
    public enum E_Ventilation_Generateur_Combustion_Hybride
    {
        /// <summary>
        /// This is the only member. It is set to 1 so its value and code match presence in
        /// E_Ventilation_Generateur_Combustion.
        /// </summary>
        [RentaRo_Enum("Présence de ventilateurs ou d'autre dispositif de cirulation dans le circuit de combustion")]
        [XmlEnum("1")]
        Presence_de_ventilation = 1
    }
}
