/*
 * Months numbered 1 to 12 in calendar order, so January is 1. With no XmlEnum, XmlSerializer
 * writes the member names, and 0 names no month.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Mois
    /// </summary>
    public enum E_Mois
    {
        Janvier = 1,
        Fevrier = 2,
        Mars = 3,
        Avril = 4,
        Mail = 5,
        Juin = 6,
        Juillet = 7,
        Aout = 8,
        Septembre = 9,
        Octobre = 10,
        Novembre = 11,
        Decembre = 12
    }
}
