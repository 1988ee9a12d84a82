/*
 * Secondary network layouts. Each value 0 to 5 names the same layout as in E_Type_Dist_1re, in the
 * same order.
 */
using RentaRo;
using System.Xml.Serialization;
namespace RT2012.Extensions
{
    /// <summary>
    /// Types de reseau secondaire
    /// </summary>
    enum E_Type_Dist_2nd
    {
        Dist_Second_2T_Chaud = 0,

        Dist_Second_2T_Froid = 1,

        Dist_Second_2T_Mixte = 2,

        Dist_Second_4T_Ch_Fr = 3,

        Dist_Second_2T_Alt_Sans_2Files = 4,

        Dist_Second_2T_Alt_Avec_2Files = 5
    }
}
