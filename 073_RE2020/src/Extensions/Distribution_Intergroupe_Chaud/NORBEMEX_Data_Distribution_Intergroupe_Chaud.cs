using RE2020.Extensions.Base;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface des données de distribution intergroupe chauffage
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Intergroupe_Chaud : NORBEMEX_Data_Base
    {
        #region Properties
        /// <summary>
        /// Gestion et régulation des circuits primaires
        /// </summary>
        NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
        #endregion
    }
}
