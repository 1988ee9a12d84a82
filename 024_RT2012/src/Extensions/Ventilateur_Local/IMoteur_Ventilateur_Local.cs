/*
 * Local fan engine with a Run method, settable flags and values such as Aut_ch_eff, W_sat and
 * Rho_Int, read-only values such as Phi_Vent_loc_vc and Q_m_recirc_Eff, and an attached
 * IMoteur_Emetteur_Froid.
 */
namespace RT2012.Extensions.Ventilateur_Local
{
  using RT2012.Extensions.Emetteur_Froid;

  public interface IMoteur_Ventilateur_Local
  {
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
