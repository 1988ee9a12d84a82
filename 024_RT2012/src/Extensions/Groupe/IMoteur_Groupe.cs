namespace RT2012.Extensions.Groupe
{
  using RT2012.Extensions.Ventilateur_Local;

  /// <summary>
  /// Engine view of a zone group, read by the recoverable loss calculation and the local fans.
  /// </summary>
  public interface IMoteur_Groupe
  {
    /// <summary>
    /// accesseur en lecture de l'index du groupe
    /// </summary>
    int Index { get; }

    /// <summary>
    /// accesseur en lecture de la temperature en fonction du GRTh
    /// </summary>
    double Temp_air { get; }

    /// <summary>
    /// accesseur en lecture au calcul des pertes recuperables
    /// </summary>
    IMoteur_Calcul_Pertes_Recuperable Pertes_Recuperable { get; }
    
    /// <summary>
    /// Local fans of the group; Get_Phi_From_Vent_Loc receives the group and so reaches its fans
    /// through this collection.
    /// </summary>
    IMoteur_Ventilateur_Local_Collection Ventilateur_local_Collection { get; set; }

    /// <summary>
    /// Heating and cooling authorisation flags for the group.
    /// </summary>
    bool Aut_Ch_Pro { get; set; }

    bool Aut_Fr_Pro { get; set; }

    double Temp_op_moy { get; }

  }
}
