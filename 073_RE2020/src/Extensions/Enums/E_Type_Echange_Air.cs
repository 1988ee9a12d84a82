/*
 * Lists six exchange kinds with no XmlEnum attributes, so XmlSerializer writes member names rather
 * than numbers.
 */
using System.Xml.Serialization;
using System.Xml.Linq;
using System.ComponentModel.Composition;
using System.Security.Policy;

namespace RE2020.Extensions.Enums
{
    public enum E_Type_Echange_Air
    {
        Per_ou_EA = 0,
        Autre_Gr = 1,
        Baie_Ouv = 2,
        Aeration = 3,
        Vent_Meca = 4,
        Vent_Hyb = 5,
    }
}
