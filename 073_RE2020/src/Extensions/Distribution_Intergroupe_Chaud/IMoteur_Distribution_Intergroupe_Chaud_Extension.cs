/*
 * Extension contract for the heating intergroup engine, adding its input data and an Index with a
 * setter that hides the inherited get-only Index.
 */
using System;
using RE2020.Extensions.Distribution_Intergroupe;
using RE2020.Extensions.EspaceTampon;

namespace RE2020.Extensions.Distribution_Intergroupe_Chaud
{
    public interface IMoteur_Distribution_Intergroupe_Chaud_Extension : IMoteur_Distribution_Intergroupe_Chaud, IMoteur_Extension
    {
        #region Properties
        NORBEMEX_Data_Distribution_Intergroupe_Chaud Data { get; set; }

        int Index { get; set; }
        #endregion
    }
}
