namespace RT2012.Extensions.Production_Stockage
{
  using RT2012.Extensions.PlugOut;

  /// <summary>
  /// Plug-out production-storage data with priority identifiers and its source tables.
  /// </summary>
  public interface IRT_Data_Production_Stockage : IRT_Data_Ballon_Base
  {
    /// <summary>
    /// Identifiant de la cascade ECS du ballon et des ses prioritaires éventuels
    /// </summary>
    int Idpriorite_Ecs { get; }

    /// <summary>
    /// Identifiant du prioritaire Chauffage du ballon
    /// </summary>
    int Idpriorite_Ch { get; }

    #region Tableau de sortie

    /// <summary>
    /// Output tables of base and backup sources.
    /// </summary>
    Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; }
    Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; }
    #endregion Tableau de sortie
  }
}
