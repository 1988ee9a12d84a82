using RE2020.Extensions.Distribution_Groupe_ECS;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS_MTA
{
    /// <summary>
    /// Contenu de la table distributions d'ECS MTA
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA
    {
        /// <summary>
        ///     Index
        /// </summary>
        int Index
        {
            get;
        }

        /// <summary>
        ///     Name
        /// </summary>
        string Name
        {
            get;
        }

        /// <summary>
        /// Liste des distributions primaires d'ECS MTA
        /// </summary>
        List<NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA> Dist_Primaire_ECS_MTA_Collection
        {
            // A list of the same interface type, so primary distributions can nest.
            get;
            set;
        }

        /// <summary>
        /// Liste des distributions secondaires d'ECS MTA
        /// </summary>
        List<NORBEMEX_Data_Distribution_Groupe_ECS_MTA> Dist_Second_ECS_MTA_Collection
        {
            // Secondary group entries fed by this network.
            get;
            set;
        }
    }
}
