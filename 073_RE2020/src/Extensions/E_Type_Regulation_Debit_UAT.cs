/*
 * Flow regulation, constant (0) or varying with thermal load (1). Each XML code equals the
 * member's value.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Regulation_Debit_UAT
    {
        [XmlEnum("0"), RentaRo_Enum("Débit constant non-regulé en fonction de la charge thermique")]
        Debit_Constant = 0,
        [XmlEnum("1"), RentaRo_Enum("Débit variable en fonction de la charge thermique")]
        Debit_Variable = 1
    }
}
