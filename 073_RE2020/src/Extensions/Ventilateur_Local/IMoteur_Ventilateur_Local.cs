using System;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Emetteur_Froid;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Extensions.Ventilateur_Local
{
    /// <summary>
    /// Engine for one local fan unit. W_sat, Temp_air_moy and Rho_Int are supplied by the
    /// simulation and should be set before Run.
    /// </summary>
    public interface IMoteur_Ventilateur_Local
    {
        double Phi_Vent_loc_vc { get; }

        // Logique de monoajustable
        bool Aut_ch_eff { get; set; }

        // Logique de monoajustable
        bool Aut_fr_eff { get; set; }

        // Cf COMETH_Data_Entree_Dynamique.cs
        bool Irelance { get; set; }

        // attribut récupéré lors de la simulation
        // il découle du calcul de l'humidité relative
        double W_sat { get; set; }

        // attribut récupéré lors de la simulation.
        // il découle du micro climat
        double Temp_air_moy { get; set; }

        double W_vent_loc { get; }

        double Q_m_recirc_Eff { get; }

        double Rho_Int { get; set; }

        int Index { get; }

        /// <summary>
        /// Cold emitter linked to this fan unit.
        /// </summary>
        IMoteur_Emetteur_Froid Emetteur_Froid { get; }

        /// <summary>
        /// Updates the outputs, such as Phi_Vent_loc_vc, W_vent_loc and Q_m_recirc_Eff, from the
        /// inputs that were set.
        /// </summary>
        void Run();

    }
}
