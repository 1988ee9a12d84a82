/*
 * Control mode of the cooling secondary circuit: constant supply (1) or constant return (2)
 * temperature. Values 0 to 2 match those in E_Gest_2nd_Ch.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Gestion du secondaire du froid
    /// </summary>
    public enum E_Gest_2nd_Fr
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1"), RentaRo_EnumAttribute("Température de départ constante")]
        Temperature_Depart_Constante = 1,

        [XmlEnum("2"), RentaRo_EnumAttribute("Température de retour constante")]
        Temperature_Retour_Constante = 2
    }
}
