namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Extension du répartiteur mixte MTA
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Mixte_MTA_Extension : IMoteur_Distribution_Intergroupe_Mixte_MTA, IMoteur_Extension
    {
        /// <summary>
        /// COMETH_Data
        /// </summary>
        NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA Data
        {
            // Data row bound to this mixed extension; Index selects it.
            get;
            set;
        }

        /// <summary>
        /// Data index
        /// </summary>
        int Index
        {
            get;
            set;
        }
    }
}
