// Brought from 046_RE2020 (E_Lim_T.cs): the only copy of E_Lim_T in the tree.
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions.Enums
{
    public enum E_Lim_T
    {
        [XmlEnum("0"), RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,
        /// <summary>
        /// Code 1 stops only when both source limits are reached, while code 2 stops as soon as
        /// either one is.
        /// </summary>
        [XmlEnum("1"), RentaRo_Enum("Arrêt sur les limites des deux température de source simultanément")]
        Limite_sur_Tmax_et_Tmin = 1,
        [XmlEnum("2"), RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_sur_Tmax_ou_Tmin = 2,
    }
}
