using System.Xml.Serialization;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS_MTA
{
    /// <summary>
    /// Définition du réseau intergroupe d'ECS MTA
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_ECS_MTA
    {
        /// <summary>
        /// Index
        /// </summary>
        int Index
        {
            get;
        }

        /// <summary>
        /// Name
        /// </summary>
        string Name
        {
            get;
        }


        /// <summary>
        /// Type de réseau d'ECS : Instantanné, semi-instantané ou à accumulation
        /// </summary>
        RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS_MTA
        {
            // Kind of network: instantaneous, semi-instantaneous or storage.
            get;
        }

        /// <summary>
        /// Id Generateur
        /// </summary>
        int Id_Gen
        {
            // Identifier of the generator supplying this network.
            get;
        }
    }
}
