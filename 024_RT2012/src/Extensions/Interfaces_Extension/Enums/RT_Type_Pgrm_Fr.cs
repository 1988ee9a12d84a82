/*
 * Same first three programming modes and XML values as RT_Type_Pgrm_Ch without Optimiseur, so a
 * value of 3 there has no member here and an integer cast between them needs that case handled.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Type_Pgrm_Fr
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Pas d'horloge (fonctionnement permanent)")]
    Sans_Horloge,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Horloge à heure fixe")]
    Horloge_Heure_Fixe,

    [XmlEnum("2")]
    [RentaRo_EnumAttribute("Horloge à heure fixe associée à un contrôle d’ambiance")]
    Horloge_Heure_Fixe_Avec_Controle_Ambiance
  }
}
