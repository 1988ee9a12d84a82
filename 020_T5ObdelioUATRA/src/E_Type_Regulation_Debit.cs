/*
 * Flow regulation choice, either constant or varying with thermal load; XmlEnum makes XML hold "0"
 * or "1" instead of member names, and RentaRo_Enum attaches the French label.
 */
using System.Xml.Serialization;
using RentaRo;


namespace T5_Obdelio_UAT_RA
{
    public enum E_Type_Regulation_Debit
    {
        [RentaRo_Enum("Débit constant non-regulé en fonction de la charge thermique")]
        [XmlEnum("0")]
        Debit_Constant = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Débit variable en fonction de la charge thermique")]
        Debit_Variable = 1,

    }
}
