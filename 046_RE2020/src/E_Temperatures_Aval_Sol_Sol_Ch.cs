/*
 * Has two members: 0 with no label, and 1 whose RentaRo_Enum label is the single temperature 35°C.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [DataContract]
    public enum E_Temperatures_Aval_Sol_Sol_Ch
    {
        [XmlEnum("0")] Sans_objet = 0,
        [XmlEnum("1")] [RentaRo_Enum("35°C")] Trente_Cinq_celsius = 1,
    }
}
