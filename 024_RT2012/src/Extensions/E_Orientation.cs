/*
 * Orientation codes: four compass directions, then Horizontal = 4. The enum is internal and has no
 * XmlEnum.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Orientations
    /// </summary>
    enum E_Orientation
    {
        Nord = 0,
        Sud = 1,
        Ouest = 2,
        Est = 3,
        Horizontal = 4
    }
}
