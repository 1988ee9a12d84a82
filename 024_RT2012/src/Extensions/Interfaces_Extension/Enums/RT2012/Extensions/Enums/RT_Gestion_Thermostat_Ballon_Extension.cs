/*
 * Thermostat management choices for a storage tank, each serialised as a digit string and tagged
 * with a French label through an attribute.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums.RT2012.Extensions.Enums
{
  [DataContract]
  public enum RT_Gestion_Thermostat_Ballon_Extension
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Chauffage permanent RT2012")]
    Chauffage_Permanent,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Chauffage de nuit RT2012")]
    Chauffage_De_Nuit,

    /// <summary>
    /// Code that switches on this enum must also handle Autre, and its XML form "2" must stay
    /// unchanged or XML already written will no longer read back.
    /// </summary>
    [XmlEnum("2")]
    [RentaRo_EnumAttribute("Autre défini par l'extension")]
    Autre
  }
}
