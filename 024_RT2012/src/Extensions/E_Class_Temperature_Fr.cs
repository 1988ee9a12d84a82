using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Extensions
{
    /// <summary>
    /// Classes de Température en froid
    /// </summary>
    enum E_Class_Temperature_Fr
    {
        /// <summary>
        /// Temperature classes for cooling. The default beam class takes 3, so Haute moves to 4.
        /// </summary>
        Basse = 1,
        Moyenne = 2,
        Poutres_Par_Defaut = 3,
        Haute = 4
    }
}
