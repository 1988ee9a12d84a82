using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Extension du répartiteur d'ECS MTA
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_ECS_MTA_Extension : IMoteur_Distribution_Intergroupe_ECS, IMoteur_Extension
    {
        /// <summary>
        /// COMETH_Data
        /// </summary>
        NORBEMEX_Data_Distribution_Intergroupe_ECS Data
        {
            // Data row this extension instance was created for; Index selects that row.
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
