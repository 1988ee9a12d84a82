namespace RT2012.Extensions.PlugOut
{
  /// <summary>
  /// Interface du masque associée aux ombres portées des linéaires
  /// </summary>
  public interface IMoteur_Lineaire
  {
    /// <summary>
    /// Accesseur en lecture/écriture à l'orientation du masque des ombres portées  des linéaires
    /// </summary>
    int Id_Ori { get; set; }
  }
}
