using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Classes de Température de chauffage
    /// </summary>
    enum E_Class_Temperature_Ch
    {
        /// <summary>
        /// Temperature classes for heating. The values start at 1, so 0 is not a valid class.
        /// </summary>
        Basse = 1,
        Moyenne = 2,
        Haute = 3
    }
}
