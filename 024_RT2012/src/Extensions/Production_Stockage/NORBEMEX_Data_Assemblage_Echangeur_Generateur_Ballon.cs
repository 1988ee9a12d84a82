namespace RT2012.Extensions.Production_Stockage
{
  /// <summary>
  /// Link between a tank and the generator that supplies its hot water.
  /// </summary>
  public interface NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon
  {
    #region GEN ECS
    /// <summary>
    /// Référence vers le generateur ECS 
    /// </summary>
    NORBEMEX_Data_Generateur IGenerateur_ECS { get; }
    #endregion GEN ECS
  }
}
