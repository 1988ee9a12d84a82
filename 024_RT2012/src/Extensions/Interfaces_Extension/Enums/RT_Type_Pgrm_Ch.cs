/*
 * Programming modes serialised "0" to "3", from no clock through a fixed-hour clock, with or
 * without ambient control, to an optimiser; RT_Type_Pgrm_Fr repeats the first three but lacks
 * Optimiseur.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012.Extensions.Interfaces_Extension.Enums
{
  [DataContract]
  public enum RT_Type_Pgrm_Ch
  {
    [XmlEnum("0")]
    [RentaRo_EnumAttribute("Pas d'horloge (fonctionnement permanent)")]
    Sans_Horloge,

    [XmlEnum("1")]
    [RentaRo_EnumAttribute("Horloge à heure fixe")]
    Horloge_Heure_Fixe,

    [XmlEnum("2")]
    [RentaRo_EnumAttribute("Horloge à heure fixe associée à un contrôle d’ambiance")]
    Horloge_Heure_Fixe_Avec_Controle_Ambiance,

    [XmlEnum("3")]
    [RentaRo_EnumAttribute("Optimiseur")]
    Optimiseur
  }
}
