namespace RT2012.Extensions.Production_Stockage
{
  using System.Collections.Generic;

  /// <summary>
  /// Serialisation des données d'un assemblage ballon
  /// </summary>
  public interface NORBEMEX_Data_Assemblage_Ballon : NORBEMEX_Data_Generateur
  {
    /// <summary>
    /// Caractéristiques du génerateur
    /// </summary>
    int Idpriorite_Ch { get; }

    /// <summary>
    /// ECS priority identifier, alongside the heating one above.
    /// </summary>
    int Idpriorite_Ecs { get; }

    /// <summary>
    /// Exchanger-generator links for this tank assembly.
    /// </summary>
    List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
  }
}
