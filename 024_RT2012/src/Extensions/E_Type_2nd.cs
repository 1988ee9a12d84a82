using RentaRo;
using System.Xml.Serialization;
using System;
namespace RT2012.Extensions{
    /// <summary>
    /// Type du second : avec des tuyaux ou pas
    /// </summary>
    public enum E_Type_2nd{
        /// <summary>
        /// Code 0 is a fictitious distribution network with no losses, and code 1 is a real
        /// hydraulic network.
        /// </summary>
        [XmlEnum("0"),
        RentaRo_EnumAttribute("Réseau de distribution fictif sans perte")]
        Reseau_Distribution_Fictif = 0,
        [XmlEnum("1"),
        RentaRo_EnumAttribute("Réseau de distribution hydraulique")]
        Reseau_Distribution_Hydraulique = 1
    }
}
