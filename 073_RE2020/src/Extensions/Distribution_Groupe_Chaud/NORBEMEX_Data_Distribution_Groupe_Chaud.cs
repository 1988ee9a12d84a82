using RE2020.Extensions.Base;
using RE2020.Extensions.Distribution_Groupe;
using System;

namespace RE2020.Extensions.Distribution_Groupe_Chaud
{
    /// <summary>
    /// Interface des données du calcul de distribution du groupe chauffage
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Groupe_Chaud : NORBEMEX_Data_Distribution_Groupe
    {
        #region Properties

        /// <summary>
        /// Le groupe de distribution est il connecté à une bouche de conduit
        /// </summary>
        bool IsConnectedToBoucheConduit { get; set; }
        /// <summary>
        /// Index de la bouche de conduit connectée (le cas échéant)
        /// </summary>
        int IdBoucheConduit { get; set; }
        #endregion
    }
}
