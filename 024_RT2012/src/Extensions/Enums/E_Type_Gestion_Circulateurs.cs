/*
 * Two circulator management modes written as "0" and "1"; an unset field holds Pas_De_Gestion,
 * meaning no management.
 */
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Type_Gestion_Circulateurs
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de gestion")]
        Pas_De_Gestion,
        [XmlEnum("1")]
        [RentaRo_Enum("Arrêt des circulateurs en vacances")]
        Arret_Circulateurs_En_Vacances
    }
}
