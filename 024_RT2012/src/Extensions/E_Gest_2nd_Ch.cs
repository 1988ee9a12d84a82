/*
 * Control mode of the heating secondary circuit: constant supply temperature, constant return
 * temperature, or modulation with outdoor temperature, serialized as 1 to 3.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Gestion du secondaire de chauffage
    /// </summary>
    public enum E_Gest_2nd_Ch
    {
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1"), RentaRo_EnumAttribute("Température de départ constante")]
        Temperature_Depart_Constante = 1,

        [XmlEnum("2"), RentaRo_EnumAttribute("Température de retour constante")]
        Temperature_Retour_Constante = 2,

        /// <summary>
        /// Only heating has outdoor-temperature modulation; E_Gest_2nd_Fr stops at value 2.
        /// </summary>
        [XmlEnum("3"), RentaRo_EnumAttribute("Modulation en fonction de la température extérieure")]
        Modulations_En_Fonction_Temperature_Exterieure = 3
    }
}
