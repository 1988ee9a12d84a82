using System.Xml.Serialization;
using RentaRo;

namespace RE2020.Extensions.Distribution_Groupe_ECS
{
    /// <summary>
    /// Consommation d'ECS du groupe
    /// </summary>
    public interface NORBEMEX_Data_Distribution_Groupe_ECS_MTA
    {
        /// <summary>
        /// Name
        /// </summary>
        string Name
        {
            // Identifier of this secondary distribution entry as read from the data.
            get;
            set;
        }

        /// <summary>
        /// Index du contenu
        /// </summary>
        int Index
        {
            // Position of this entry in its content table; entries are matched by this index
            // rather than by list order.
            get;
            set;
        }

    }
}
