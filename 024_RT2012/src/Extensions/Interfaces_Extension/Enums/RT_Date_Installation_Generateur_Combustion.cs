/*
 * Three installation periods for a combustion generator, Recente "0", Ancienne "1", Vetuste "2";
 * XmlSerializer writes and reads these strings, not the member names.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Date_Installation_Generateur_Combustion
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Après 2001")]
    Recente,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Entre 1990 et 2001")]
    Ancienne,

    [XmlEnum("2")]
    [RentaRo_EnumAttribute("Avant 1990")]
    Vetuste,
  }
}
