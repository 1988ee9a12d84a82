using RE2020.Extensions.Enums;
using System;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    /// <summary>
    /// Interface des données de la distribution intergroupe chauffage relatif aux sorties de l'algo RT (hors COMETH)
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_Chaud
    {
        #region Properties
        /// <summary>
        /// Index de la distribution intergroupe
        /// </summary>
        int Index { get; }
        /// <summary>
        /// Nom de la distribution intergroupe
        /// </summary>
        string Name { get; }
        /// <summary>
        /// Type du circuit primaire chauffage
        /// </summary>
        RT_Type_Prim Type_Prim { get; }
        /// <summary>
        /// Index de l'émetteur à pompe à chaleur (le cas échéant) relié à l'espace tampon
        /// </summary>
        int Id_Gen { get; }

        #endregion
    }
}
