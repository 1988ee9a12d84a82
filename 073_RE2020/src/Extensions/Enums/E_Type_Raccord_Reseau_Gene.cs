/*
 * Chooses between isolation possible (0) and permanent connection (1). This order is the reverse
 * of E_Type_Raccord_Gene.
 */
using RentaRo;
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Raccord_Reseau_Gene
    {
        [RentaRo_Enum("Avec possibilite d'isolement")]
        [XmlEnum("0")]
        Avec_Possibilite_Isolement = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Permanent")]
        Permanent = 1,
    }
}
