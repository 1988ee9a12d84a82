/*
 * Two enums whose values are implicit, counting up from 0 in declaration order.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    enum E_PEBN_EnergieCO2
    {
        Gaz,
        Fioul,
        Charbon,
        Bois_granules,
        Bois_buches,
        Bois_plaquettes,
        Bois_granules_poel,
        Bois_buches_poel,
        Bois_plaquettes_poel,
        Electricite,
        /// <summary>
        /// Implicit numbering makes Reseau_de_chaleur 10, so inserting a member earlier shifts
        /// every later value.
        /// </summary>
        Reseau_de_chaleur
    }

    public enum E_Periode_Journee
    {
        Matinee,
        Journee,
        Soiree,
        /// <summary>
        /// Nuit is 3, the last of the four day periods.
        /// </summary>
        Nuit
    }
}
