/*
 * Joins IMoteur_Capteur_PV and IMoteur_Extension, and adds a settable NORBEMEX_Data_PV, settable
 * doubles and calculation methods. Initialise and Termine repeat the signatures from
 * IMoteur_Extension, so a single public method implements each pair.
 */
using RE2020.Extensions.PlugOut;
using System;

namespace RE2020.Extensions
{
    public interface IMoteur_PV_Extension : IMoteur_Capteur_PV, IMoteur_Extension
    {
        NORBEMEX_Data_PV DataPv { get; set; }

        double FfDir { get; set; }
        double FfDiff { get; set; }
        double Fm { get; set; }
        double Ppv { get; }

        double G { get; set; }
        double Hs { get; set; }
        double Az_rel { get; set; }

        double Pcapteur_MPPT { get; set; }

        void Initialise();

        void Termine(object sender, EventArgs e);

        /// <summary>
        /// Fopts returns nothing, unlike Fopt, so any effect it has lives in the state of the
        /// implementing object.
        /// </summary>
        void Fopts();
        double Fopt(double angle);
        double RayonnementIncident();
        double CalculTempMoy_Capteur();
        double Puissance_Capteur();
    }
}
