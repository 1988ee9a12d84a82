/*
 * Circulator management: none at 0, or stopping circulators during holidays at 1.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Gestion_Circulateurs
    {
        [XmlEnum("0")] [RentaRo_Enum("Pas de gestion")] Pas_De_Gestion = 0,
        [XmlEnum("1")] [RentaRo_Enum("Arrêt des circulateurs en vacances")] Arret_Circulateurs_En_Vacances = 1
    }
}
