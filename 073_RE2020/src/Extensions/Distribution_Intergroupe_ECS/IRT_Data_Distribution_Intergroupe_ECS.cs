using RentaRo;
using RE2020.Extensions.Enums;
using System;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    /// <summary>
    /// Interface des données de la distribution intergroupe ECS relatif aux sorties de l'algo RT (hors COMETH)
    /// </summary>
    public interface IRT_Data_Distribution_Intergroupe_ECS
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
        /// Type de réseau de distribution intergroupe ECS
        /// </summary>
        RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; }
        /// <summary>
        /// Index de l'émetteur gérant la distribution intergroupe relié à l'espace tampon
        /// </summary>
        int Id_Gen { get; }
        /// <summary>
        /// Id du projet application     
        /// </summary>
        int Id_PCAD { get; }
        #endregion
    }
}
