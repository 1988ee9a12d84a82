using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Modes de fonctionnement inoccupation et occupation
    /// </summary>
    enum E_Mode_Fonctionnement
    {
        /// <summary>
        /// Unoccupied is 0 and occupied is 1; code may use the value as a flag.
        /// </summary>
        Innocupation = 0,

        Occupation = 1
    }
}
