/*
 * Engine kinds coded 0 to 2 in XML: internal combustion, Stirling and micro turbine. Each code
 * equals the member value and carries a display label.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RE2020.Extensions
{
    [DataContract]
    public enum E_TypesCHP
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Moteur à combustion interne")]
        MoteurCombustionInterne = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Moteur stirling")]
        MoteurStirling = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Micro turbine")]
        MicroTurbine = 2
    }
}
