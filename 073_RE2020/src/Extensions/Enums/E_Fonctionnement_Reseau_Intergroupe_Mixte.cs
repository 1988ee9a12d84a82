using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions.Enums
{
    /// <summary>
    /// Types de fonctionnement de réseau intergroupes mixtes eau chaude
    /// </summary>
    public enum E_Fonctionnement_Reseau_Intergroupe_Mixte
    {
        /// <summary>
        /// Fonctionnement en ECS et Chauffage direct
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Fonctionnement en ECS et Chauffage direct")]
        Fonctionnement_ECS_Chauffage_Direct = 1,

        /// <summary>
        /// Fonctionnement en ECS et Chauffage indirect
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_EnumAttribute("Fonctionnement en ECS et Chauffage indirect")]
        Fonctionnement_ECS_Chauffage_Indirect = 2

    }
}
