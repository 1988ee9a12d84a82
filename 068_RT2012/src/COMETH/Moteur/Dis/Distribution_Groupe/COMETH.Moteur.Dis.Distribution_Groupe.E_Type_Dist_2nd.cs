using COMETH.Moteur;
using COMETH.Moteur.Dis.Distribution_Groupe;

namespace COMETH.Moteur.Dis.Distribution_Groupe
{
    

    /// <summary>
    /// Type Description – Distribution de Groupe
    /// </summary>
    internal enum E_Type_Dist_2nd
    {
        /// <summary>
        /// Type 1
        /// </summary>
        Dist_Second_2T_Chaud = 0,
        /// <summary>
        /// Type 2
        /// </summary>
        Dist_Second_2T_Froid = 1,
        /// <summary>
        /// Type 3
        /// </summary>
        Dist_Second_2T_Mixte = 2,
        /// <summary>
        /// Type 4
        /// </summary>
        Dist_Second_4T_Ch_Fr = 3,
        /// <summary>
        /// Type 5
        /// </summary>
        Dist_Second_2T_Alt_Sans_2Files = 4,
        /// <summary>
        /// Type 6
        /// </summary>
        Dist_Second_2T_Alt_Avec_2Files = 5,
    }

    }
