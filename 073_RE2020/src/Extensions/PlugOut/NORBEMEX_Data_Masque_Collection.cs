using RE2020.Extensions.Base;
using System.Collections.Generic;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.PlugOut
{
    /// <summary>
    /// Collection de masques portés par l'interface
    /// </summary>
    public interface NORBEMEX_Data_Masque_Collection : IList<NORBEMEX_Data_Masque>
    {
        /// <summary>
        /// Recherche le masque passé dans la collection. Retourne l'index dans la collection du masque ou -1 s'il ne l'a pas trouvé
        /// </summary>
        /// <param name="aNORBEMEX_Masque">masque dont on cherche l'existence</param>
        /// <returns></returns>
        int is_Exist(NORBEMEX_Data_Masque aNORBEMEX_Masque);
    }
}
