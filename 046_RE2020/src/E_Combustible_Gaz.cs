/*
 * The gas-only fuel choice, which reuses the codes and labels of E_Combustible's first two members
 * (0 and 1).
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.Core.Exceptions;
using RE2020.GARTARADecoration;

namespace RE2020
{
    [DataContract]
    public enum E_Combustible_Gaz
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Gaz naturel")]
        Gaz_naturel = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("GPL (butane et propane)")]
        GPL = 1
    }
}
