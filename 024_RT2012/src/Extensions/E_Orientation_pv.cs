/*
 * Orientations from west through south to east. Here Sud = 2, unlike Sud = 1 in E_Orientation.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Orientations
    /// </summary>
    enum E_Orientation_pv
    {
        Ouest = 0,
        SudOuest = 1,
        Sud = 2,
        SudEst = 3,
        Est = 4
    }
}
