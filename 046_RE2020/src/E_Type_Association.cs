/*
 * How geocooling and a cold generator combine, base plus complement or alternating, with implicit
 * values 0 and 1 matching their XmlEnum strings.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Association
    {
        [XmlEnum("0")] [RentaRo_Enum("Fonctionnement à base geocooling et complément par générateur de froid")] Base_Complement,
        [XmlEnum("1")] [RentaRo_Enum("Fonctionnement alterné geocooling/générateur de froid selon besoin.")] Alterne
    }
}
