/*
 * Three contracts for mixed heating and DHW intergroup distribution: the engine exposes one
 * heating and one DHW intergroup extension as read-only sub-engines, the extension adds input data
 * and a settable Index, and the metadata exposes DataType.
 */
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using System;
using System.ComponentModel.Composition;

namespace RE2020.Extensions.Distribution_Intergroupe_Mixte
{
    /// <summary>
    /// Interface du moteur de calcul de distribution intergroupe mixte (chaud et ECS)
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Mixte
    {
        #region Properties

        IMoteur_Distribution_Intergroupe_Chaud_Extension Distrib_Intergp_Chaud { get; }
        IMoteur_Distribution_Intergroupe_ECS_Extension Distrib_Intergp_ECS { get; }
        #endregion
    }

    public interface IMoteur_Distribution_Intergroupe_Mixte_Extension : IMoteur_Distribution_Intergroupe_Mixte, IMoteur_Extension
    {
        #region Properties
        NORBEMEX_Data_Distribution_Intergroupe_Mixte Data { get; set; }
        int Index { get; set; }
        #endregion
    }

    /// <summary>
    /// Holds only DataType, the same single member as the heating and DHW metadata contracts.
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe_Mixte_Extension_Metadata
    {
        #region Properties
        string DataType { get; }
        #endregion
    }
}
