using RE2020.Extensions.Base;
using RE2020.Extensions.Distribution_Intergroupe;
using RE2020.Extensions.Distribution_Groupe_Chaud;
using System.Collections.Generic;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface de la gestion et régulation de la distribution intergroupe chauffage
    /// </summary>
    public interface NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud : NORBEMEX_Data_Base
    {
        #region Properties
        /// <summary>
        /// Liste des distributions intergroupes secondaire 
        /// </summary>
        List<NORBEMEX_Data_Distribution_Groupe_Chaud> Dist_Second_Chaud_Collection { get; set; }
        /// <summary>
        /// Itérator des distributions intergroupes secondaire 
        /// </summary>
        IEnumerator<NORBEMEX_Data_Distribution_Groupe_Chaud> IDist_Second_Chaud_iterator { get; }
        #endregion
    }
}
