using COMETH.Moteur;
using COMETH.Moteur.Dis.Distribution_Intergroupe;

namespace COMETH.Moteur.Dis.Distribution_Intergroupe
{
    

    /// <summary>
    /// Type Description – Distribution Intergroupe.
    /// </summary>
    internal enum E_Type_Dist_1re
    {
        /// <summary>
        /// Type 1
        /// </summary>
        Dist_Prim_2T_Chaud = 0,
        /// <summary>
        /// Type 2
        /// </summary>
        Dist_Prim_2T_Froid = 1,
        /// <summary>
        /// Type 3
        /// </summary>
        Dist_Prim_2T_Mixte = 2,
        /// <summary>
        /// Type 4
        /// </summary>
        Dist_Prim_4T_Ch_Fr = 3,
        /// <summary>
        /// Type 5
        /// </summary>
        Dist_Prim_2T_Alt_Sans_2Files = 4,
        /// <summary>
        /// Type 6
        /// </summary>
        Dist_Prim_2T_Alt_Avec_2Files = 5,
    }

    }
