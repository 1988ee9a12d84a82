/*
 * Car-park lighting cases, none, covered, or outdoor or semi-covered, written to XML as "0", "1"
 * and "2".
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_TypesEclairgeParkings
  {   
    [XmlEnum("0")]
    AucunEclairage,

    [XmlEnum("1")]
    EclairageParkCouvert,

    [XmlEnum("2")]
    EclairageParkExterrieur_ou_SemiCouvert
  }
}
