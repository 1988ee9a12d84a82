/*
 * Declares the settable data of a solarised buffer space: a protection flag plus Is_Surventilated
 * and Is_Protected, arrays of Theta thresholds for opening, closing and protection, and
 * Vventc_lim. Unlike most of these interfaces, it is public and does not extend IObjetBase.
 */
#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Interface de définition générale des données d'un espace tampon solarisé
    /// </summary>
    public interface NORBEMEX_Ges_Reg_Espace_Tampon_Solarise
    {
        bool Protet_ext { get; set; }
        double[] Theta_i_pm_limb { get; set; }
        double[] Theta_i_pm_limh { get; set; }
        double[] Thetaet_ouv1 { get; set; }
        double[] Thetaet_ouv2 { get; set; }
        double[] Thetaet_fer1 { get; set; }
        double[] Thetaet_fer2 { get; set; }
        double[] dTheta_ext_ouv { get; set; }
        double[] Theta_ext_seuil_ouv { get; set; }
        bool Is_Surventilated { get; set; }
        bool Is_Protected { get; set; }
        double Vventc_lim { get; set; }

    }
}
