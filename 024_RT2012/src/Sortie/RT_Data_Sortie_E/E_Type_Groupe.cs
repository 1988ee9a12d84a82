/*
 * Group types CE1 non-air-conditioned, CE1 air-conditioned and CE2, written as "0" to "2"; unlike
 * the extension enums it carries no DataContract attribute.
 */
using RentaRo;
using System.Xml.Serialization;



namespace RT2012.Sortie.RT_Data_Sortie_E
{
  public enum E_Type_Groupe
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Groupe de type CE1 non climatisé")]
    CE1_Non_Climatise,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Groupe de type CE1 climatisé")]
    CE1_Climatise,

    [XmlEnum("2")]
    [RentaRo_EnumAttribute("Groupe de type CE2")]
    CE2
  }
}
