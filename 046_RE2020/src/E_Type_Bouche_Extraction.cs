/*
 * Extraction terminal kinds, fixed or self-adjusting, plus an unlabelled 0 for not applicable that
 * is also the default.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Type_Bouche_Extraction
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Bouche fixe")]
        Bouche_Fixe = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Bouche autoréglable")]
        Bouche_Autoreglable = 2
    }
}
