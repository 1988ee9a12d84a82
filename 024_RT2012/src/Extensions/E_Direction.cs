using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Direction de laquelle provient l'ascenseur (bas ou haut)
    /// </summary>
    public enum E_Direction
    {
        /// <summary>
        /// Elevator direction, with no XML mapping, so it is only used in memory.
        /// </summary>
        Bas = 0,
        Haut = 1
    }
}
