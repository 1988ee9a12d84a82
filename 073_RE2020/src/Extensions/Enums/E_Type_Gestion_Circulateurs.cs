/*
 * Chooses between no management of the circulators (0) and stopping them during holidays (1),
 * serialized as numeric text.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Gestion_Circulateurs
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Pas de gestion")]
        Pas_De_Gestion = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Arrêt des circulateurs en vacances")]
        Arret_Circulateurs_En_Vacances = 1,
    }
}
