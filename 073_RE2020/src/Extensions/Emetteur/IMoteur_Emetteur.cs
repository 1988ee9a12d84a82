using System;

namespace RE2020.Extensions.Emetteur
{
    /// <summary>
    /// Interface du moteur de calcul d'un émetteur
    /// </summary>
    public interface IMoteur_Emetteur
    {
        #region Properties
        /// <summary>
        /// Psys and Rat_eff are written by callers, while Rat_em is only read.
        /// </summary>
        double Psys { get; set; }
        double Rat_eff { get; set; }
        double Rat_em { get; }
        int Index { get; }
        #endregion
    }
}
