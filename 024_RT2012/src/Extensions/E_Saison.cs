/*
 * Season codes 0 to 3, with heating split by whether cooling also runs. The zero default is
 * Refroidissement.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Saisons
    /// </summary>
    public enum E_Saison
    {
        Refroidissement = 0,
        MiSaison = 1,
        Chauffage_Sans_Refroidissement = 2,
        Chauffage_Avec_Refroidissement = 3
    }
}
