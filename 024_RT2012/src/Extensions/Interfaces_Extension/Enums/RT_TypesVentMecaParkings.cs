/*
 * Car-park mechanical ventilation: none ("0") or covered car park ("1").
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_TypesVentMecaParkings
  {   
    [XmlEnum("0")]
    AucuneVentilation,

    [XmlEnum("1")]
    VentMecaParkCouvert,
  }
}
