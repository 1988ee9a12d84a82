using System.Xml.Serialization;
using RE2020.Core.Exceptions;
using RE2020.GARTARADecoration;

namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Cycle
    //-------------------------------------------------------------------------//
    public enum E_Cycle_Fr
    {
        /// <summary>
        /// 0 has no RentaRo_Enum label, unlike the two machine cycles. The XML text equals
        /// the code.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,         // (pour poutres ou aeros)
        [XmlEnum("1")]
        [RentaRo_Enum("Machine à cycle simple effet ou GAX")]
        machine_a_cycle_simple_effet_ou_GAX = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Machine à cycle double effet")]
        machine_a_cycle_double_effet = 2
    }
}
