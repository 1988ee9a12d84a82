using System.Collections.Generic;

namespace RE2020.Extensions.EspaceTampon
{
    /// <summary>
    /// Buffer-space outer wall. FfDir and FfDiff are written by the mask engine. Isr and Etp are
    /// filled by Calcul_Isr and Calcul_Etp.
    /// </summary>
    public interface IMoteur_Paroi_Ext_Espace_Tampon
    {
        /// <summary>
        /// Fraction ombrage directe
        /// </summary>
        double FfDir { get; set; }

        /// <summary>
        /// Fraction ombrage diffus
        /// </summary>
        double FfDiff { get; set; }

        int Index { get; }
        int[] Id_Mas { get; }
        int Id_Ori { get; }
        double Rouv_max { get; }
        double Swe_ap { get; }
        double Swe_sp { get; }
        double Tle_ap { get; }
        double Tle_sp { get; }
        double Uue { get; }
        double Aue { get; }
        double Isr { get; }
        double Etp { get; }

        /// <summary>
        /// Returns the computed value. Isr exposes the result.
        /// </summary>
        double Calcul_Isr();
        /// <summary>
        /// Fills Etp. Read Etp only after this call.
        /// </summary>
        void Calcul_Etp();
    }

    /// <summary>
    /// Collection des parois extérieures d'un espace tampon
    /// </summary>
    public interface IMoteur_Paroi_Ext_Espace_Tampon_Collection : IList<IMoteur_Paroi_Ext_Espace_Tampon>
    {
        /// <summary>
        /// Total area of the outer walls of the collection.
        /// </summary>
        double Aue_Total { get; }
    }
}
