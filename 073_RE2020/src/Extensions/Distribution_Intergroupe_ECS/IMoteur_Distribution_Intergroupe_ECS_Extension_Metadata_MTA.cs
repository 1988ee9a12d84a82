using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Répartiteur d'ECS MTA
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_ECS_Extension_Metadata_MTA
    {
        /// <summary>
        ///     Get metadata
        /// </summary>
        string DataType
        {
            // MEF metadata key; an export is matched to its data when this string equals the type
            // of that data.
            get;
        }  
    }
}
