/*
 * How the antifreeze regulation value was obtained: one known value and three defaults split by
 * zone use and exchanger type, each with an XML digit from "0" to "3" and a French label.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Statut_Regulation_Antigel
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Valeur connue")]
    ValeurConnue,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Par défaut en zone à usage d'habitation")]
    DefautHabitation,

    [XmlEnum("2")]
    [RentaRo_EnumAttribute("Par défaut en zone autre qu'à usage d'habitation, échangeur rotatif")]
    DefautRotatif,

    [XmlEnum("3")]
    [RentaRo_EnumAttribute("Par défaut en zone autre qu'à usage d'habitation, échangeur non-rotatif (à plaque, ...)")]
    DefautNonRotatif,
  }
}
