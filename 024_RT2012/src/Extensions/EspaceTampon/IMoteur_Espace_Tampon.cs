namespace RT2012.Extensions.EspaceTampon
{
  using System.Collections.Generic;

  /// <summary>
  /// Interface du moteur de calcul de l'extension espace tampon solaire
  /// </summary>
  public interface IMoteur_Espace_Tampon
  {
    /// <summary>
    /// Accesseur en lecture à l'index du moteur
    /// </summary>
    int Index { get; }

    /// <summary>
    /// Accesseur en lecture au retour : température intérieure de l'espace tampon
    /// </summary>
    double Theta { get; }

    /// <summary>
    /// Accesseur en lecture au refour : coefficient de réduction des déperditions vers les ambiances thermiques non chauffées
    /// </summary>
    double b_therm { get; }

    /// <summary>
    /// Accesseur en lecture au retour : coefficient de réduction des apports solaires du fait de la présence de l’espace tampon solarisé
    /// </summary>
    double b_solaire { get; }

    /// <summary>
    /// Accesseur en lecture au retour : coefficient de réduction des apports thermiques dus à l’éclairage dans l’espace tampon solarisé
    /// </summary>
    double b_ecl { get; }

    /// <summary>
    /// Accesseur en lecture/écriture aux éléments de l'enveloppe connectés l'espace tampon
    /// </summary>
    IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> Elements_Enveloppe_Connectes_Collection { get; set; }

    /// <summary>
    /// Accesseur en lecture/écriture aux éléments du système connectés l'espace tampon
    /// </summary>
    IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> Elements_Systeme_Connectes_Collection { get; set; }

    /// <summary>
    /// Méthode d'initialisation du moteur
    /// </summary>
    void Init();

    /// <summary>
    /// Méthode d'exécution du moteur
    /// </summary>
    void Run();
  }
}
