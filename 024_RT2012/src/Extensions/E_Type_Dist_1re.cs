/*
 * Primary network layouts: two-pipe hot, cold or mixed; four-pipe hot and cold; or two-pipe
 * alternating without (4) or with (5) 2Files.
 */
using RentaRo;
using System.Xml.Serialization;
using System;
namespace RT2012.Extensions
{
    /// <summary>
    /// Type de reseau primaire
    /// </summary>
    enum E_Type_Dist_1re
    {
        Dist_Prim_2T_Chaud = 0,

        Dist_Prim_2T_Froid = 1,

        Dist_Prim_2T_Mixte = 2,

        Dist_Prim_4T_Ch_Fr = 3,

        Dist_Prim_2T_Alt_Sans_2Files = 4,

        Dist_Prim_2T_Alt_Avec_2Files = 5
    }
}
