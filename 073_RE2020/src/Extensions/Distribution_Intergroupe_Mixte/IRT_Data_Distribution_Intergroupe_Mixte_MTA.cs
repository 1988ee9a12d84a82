using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS_MTA;

namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Définition du réseau intergroupe mixte MTA
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_Mixte_MTA : IRT_Data_Distribution_Intergroupe_Chaud, IRT_Data_Distribution_Intergroupe_ECS_MTA
    {
        /// <summary>
        /// Index
        /// </summary>
        int Index
        {
            // These members share their names with members of both base interfaces, so calls
            // through the base types resolve separately.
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
        /// Id du générateur associé
        /// </summary>
        int Id_Gen
        {
            get;
        }

    }
}
