/*
 * Consumption categories, each serialised as its own numeric value in string form.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_TypesPosteConsommation
  {
    [XmlEnum("0")]
    Chauffage,

    [XmlEnum("1")]
    Refroidissement,

    [XmlEnum("2")]
    ECS,

    [XmlEnum("3")]
    Eclairage,

    [XmlEnum("4")]
    AuxVentilation,


    [XmlEnum("5")]
    AuxDistribution,

    [XmlEnum("6")]
    AUE,

    /// <summary>
    /// The explicit 7 and 8 continue the implicit 0 to 6 numbering, so each member's integer still
    /// equals its XmlEnum string.
    /// </summary>
    [XmlEnum("7")]
    PuitHydraulique = 7,

    [XmlEnum("8")]
    BrasseurAir = 8
  }
}
