/*
 * Installation period of a standard hot-air system, written to XML as "0" or "1"; renumbering
 * would break reading existing XML.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Date_Installation_Air_Chaud_Standard
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Avant 2006")]
    Avant2006,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Apres 2006")]
    Apres2006
  }
}
