namespace RT2012.Extensions.PlugOut
{
  /// <summary>
  /// Interface du masque associé aux ombres portées des capteurs
  /// </summary>
  public interface IMoteur_Capteur_PV
  {
    /// <summary>
    /// Accesseur en lecture/écriture à l'orientation du masque des ombres portées  des capteurs
    /// </summary>
    int Id_Ori { get; set; }
  }
}
