/*
 * Contract for one local fan, collected by IMoteur_Ventilateur_Local_Collection. It takes settable
 * flags and W_sat, Temp_air_moy and Rho_Int inputs. It exposes Phi_Vent_loc_vc, W_vent_loc,
 * Q_m_recirc_Eff and a linked Emetteur_Froid, and has a Run step.
 */
namespace RE2020
{
    public interface IMoteur_Ventilateur_Local
    {
        /// <summary>
        /// Chaleur relachée par deperdition du ventilateur local
        /// </summary>
        double Phi_Vent_loc_vc { get; }
        bool Aut_ch_eff { get; set; }
        bool Aut_fr_eff { get; set; }
        bool Irelance { get; set; }
        double W_sat { get; set; }
        double Temp_air_moy { get; set; }
        double W_vent_loc { get; }
        double Q_m_recirc_Eff { get; }
        double Rho_Int { get; set; }
        int Index { get; }
        IMoteur_Emetteur_Froid Emetteur_Froid { get; }

        void Run();
    }
}
