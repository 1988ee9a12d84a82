/*
 * Extension contract for the DHW intergroup engine, adding its input data and a settable Index
 * that hides the inherited get-only one.
 */
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.EspaceTampon;
using System;

namespace RE2020.Extensions.Distribution_Intergroupe_ECS
{
    public interface IMoteur_Distribution_Intergroupe_ECS_Extension : IMoteur_Distribution_Intergroupe_ECS, IMoteur_Extension
    {
        #region Properties
        NORBEMEX_Data_Distribution_Intergroupe_ECS Data { get; set; }

        int Index { get; set; }
        #endregion
    }
}
