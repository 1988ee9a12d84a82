using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Contenu réseau de distribution MTA mixte
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA : NORBEMEX_Data_Distribution_Intergroupe_ECS_MTA, NORBEMEX_Data_Distribution_Intergroupe_Chaud, NORBEMEX_Data_Base
    {
        /// <summary>
        /// Liste des distributions secondaires mixte MTA
        /// </summary>
        List<NORBEMEX_Data_Distribution_Intergroupe_Mixte_MTA> Dist_Second_Mixte_MTA_Collection
        {
            // Recursive list of secondary mixed networks of the same type.
            get;
            set;
        }
    }
}
