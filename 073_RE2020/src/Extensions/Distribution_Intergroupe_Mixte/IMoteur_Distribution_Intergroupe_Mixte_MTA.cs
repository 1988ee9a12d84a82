/*
 * Describes a mixed intergroup distributor as two read-only parts, a heating distributor and an
 * ECS MTA distributor, with no members of its own to run them.
 */
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    ///     Répartiteur  
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Mixte_MTA
    {

        /// <summary>
        ///Répartiteur de chauffage mixte
        /// </summary>
        IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud
        {
            // Getter only: callers cannot replace the heating part through this interface.
            get;
        }

        /// <summary>
        /// Répartiteur d'ECS MTA
        /// </summary>
        IMoteur_Distribution_Intergroupe_ECS_MTA_Extension Distrib_Intergp_ECS
        {
            // Typed as the ECS MTA extension, so callers also reach its Data and Index members.
            get;
        }

    }
}
