using System;

namespace RE2020.Extensions.Base
{
    /// <summary>
    /// Interface de base des données d'entrée COMETH
    /// </summary>
    public interface NORBEMEX_Data_Base
    {
        #region Properties
        /// <summary>
        /// Nom de l'élément
        /// </summary>
        string Name { get; set; }
        /// <summary>
        /// Index de l'élément
        /// </summary>
        int Index { get; set; }
        #endregion
    }
}
