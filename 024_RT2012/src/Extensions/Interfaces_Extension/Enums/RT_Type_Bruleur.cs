/*
 * Burner type, atmospheric or forced-air, stored in XML as "0" or "1" with a French label.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Type_Bruleur
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Atmosphérique")]
    Atmospherique,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Air pulsé")]
    Air_pulse,
  }
}
