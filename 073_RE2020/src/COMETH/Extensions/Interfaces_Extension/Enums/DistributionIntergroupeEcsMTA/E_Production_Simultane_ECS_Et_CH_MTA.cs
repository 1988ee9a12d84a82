using RentaRo;
using System.Xml.Serialization;
namespace COMETH.Extensions.Interfaces_Extension.Enums.DistributionIntergroupeEcsMTA
{
    /// <summary>
    /// Production simultannée d'ECS et de chauffage MTA
    /// </summary>
    public enum E_Production_Simultane_ECS_Et_CH_MTA
    {
        /// <summary>
        /// Production alternée d'ECS et de chauffage MTA
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_EnumAttribute("Production alternée  d'ECS et de chauffage MTA")]
        Production_Alternee = 0,

        /// <summary>
        /// Production simultanée d'ECS et de chauffage MTA
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_EnumAttribute("Production simultanée d'ECS et de chauffage MTA")]
        Production_Simultanee = 1,
    }
}
