/*
 * Mirrors E_Lim_T with the same codes: "0" applies no source temperature limit, "1" stops when
 * both limits hold at once, and "2" stops on either.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;

namespace RE2020
{
    public enum E_Lim_Theta
    {
        [XmlEnum("0"), RentaRo_Enum("Pas de limite des températures de sources")]
        Pas_de_limite = 0,
        [XmlEnum("1"), RentaRo_Enum("Arrêt sur les limites des deux températures de source simultanément")]
        Limite_Thetamax_et_Thetamin = 1,
        [XmlEnum("2"), RentaRo_Enum("Arrêt sur la limite de l'une ou l'autre température de source")]
        Limite_Thetamax_ou_Thetamin = 2,
    }
}
