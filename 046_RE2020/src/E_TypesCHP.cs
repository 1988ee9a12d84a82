/*
 * Lists the three CHP engine kinds with XML codes 0 to 2; an enum field left unassigned holds 0,
 * so it reads as MoteurCombustionInterne.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Type de CHP
    /// </summary>
    [DataContract]
    public enum E_TypesCHP
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Moteur à combustion interne")]
        MoteurCombustionInterne,

        [XmlEnum("1")]
        [RentaRo_Enum("Moteur stirling")]
        MoteurStirling,

        [XmlEnum("2")]
        [RentaRo_Enum("Micro turbine")]
        MicroTurbine
    }
}
