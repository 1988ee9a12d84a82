using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Métadonnées du répartiteur mixte MTA
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Mixte_MTA_Extension_Metadata
    {
        /// <summary>
        /// Get metadata
        /// </summary>
        string DataType
        {
            // MEF metadata string used to pair an export with its data type.
            get;
        }
    }
}
