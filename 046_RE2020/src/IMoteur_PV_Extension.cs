using System;

namespace RE2020
{
    /// <summary>
    /// Interface pour les moteurs des PV qui sont effectués par des DLL "Extensions"
    /// </summary>
    public interface IMoteur_PV_Extension : IMoteur_Capteur_PV, IMoteur_Extension
    {
        /// <summary>
        /// Kept separate from the base Data members under the name DataPv.
        /// </summary>
        NORBEMEX_Data_PV DataPv { get; set; }
        double FfDir { get; set; }
        double FfDiff { get; set; }
        /// <summary>
        /// FfDir, FfDiff, Fm, G, Hs, Az_rel and Pcapteur_MPPT are writable. Ppv is the only
        /// read-only result here.
        /// </summary>
        double Fm { get; set; }
        double Ppv { get; }
        double G { get; set; }
        double Hs { get; set; }
        double Az_rel { get; set; }
        double Pcapteur_MPPT { get; set; }

        /// <summary>
        /// Same signatures as on IMoteur_Extension. A single public implementation satisfies both
        /// declarations.
        /// </summary>
        void Initialise();
        void Termine(object sender, EventArgs e);
        void Fopts();
        /// <summary>
        /// Per-angle form. Fopts takes no argument and returns nothing.
        /// </summary>
        double Fopt(double angle);
        double RayonnementIncident();
        double CalculTempMoy_Capteur();
        double Puissance_Capteur();
    }

    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    public interface IMoteur_PV_Metadata
    {
        string DataType { get; }
    }
}
