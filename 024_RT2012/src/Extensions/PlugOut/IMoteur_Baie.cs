namespace RT2012.Extensions.PlugOut
{
  /// <summary>
  /// Interface du masque associé aux ombres portées des baies
  /// </summary>
  public interface IMoteur_Baie
  {
    /// <summary>
    /// Accesseur en lecture/écriture à l'orientation du masque des ombres portées  des baies
    /// </summary>
    int Id_Ori { get; set; }
  }
}
