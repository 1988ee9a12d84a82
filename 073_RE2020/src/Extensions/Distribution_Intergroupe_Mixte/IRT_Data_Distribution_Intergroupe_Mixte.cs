using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using System;

namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Interface des données de la distribution intergroupe mixte relatif aux sorties de l'algo RT (hors COMETH)
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_Mixte : IRT_Data_Distribution_Intergroupe_Chaud, IRT_Data_Distribution_Intergroupe_ECS
    {
        #region Properties
        /// <summary>
        /// Index de la distribution intergroupe mixte
        /// </summary>
        int Index { get; }
        /// <summary>
        /// Nom de la distribution intergroupe mixte
        /// </summary>
        string Name { get; }
        /// <summary>
        /// Index de l'émetteur à pompe à chaleur (le cas échéant) relié à l'espace tampon
        /// </summary>
        int Id_Gen { get; }

        #endregion
    }
}
