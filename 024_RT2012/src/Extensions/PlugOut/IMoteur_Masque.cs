namespace RT2012.Extensions.PlugOut
{
  #region Usings
    using RT2012.Extensions.Boucle_Solaire;
    using RT2012.Extensions.EspaceTampon;
  #endregion Usings

  /// <summary>
  /// Interface du masque associée à la partie calcul des masques et du calcul ensoleillement
  /// </summary>
  public interface IMoteur_Masque
  {
    #region Instance Properties

    #region Masque

    /// <summary>
    /// Shading factors set by the calcul_coefficient_affaiblissement_solaire overloads.
    /// </summary>
    double FfDir { get; set; }

    double FfDiff { get; set; }
    #endregion

    #region Coefficient d'affaiblissement solaire

    /// <summary>
    /// Calcul du coefficient d'affaiblissement des baies
    /// </summary>
    /// <param name="aBaie">la baie</param>
    void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie);

    /// <summary>
    /// Calcul du coefficient d'affaiblissement des parois opaques d'exposition
    /// </summary>
    /// <param name="aParoi_Opaque">la parois opaque</param>
    void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque);

    /// <summary>
    /// Calcul du coefficient d'affaiblissement des linéaires
    /// </summary>
    /// <param name="aLineaire">le lineaire</param>
    void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire);

    /// <summary>
    /// Calcul du coefficient d'affaiblissement des parois d'exposition dans l'espace tampon solarise
    /// </summary>
    /// <param name="aParoi_Ext_Espace_Tampon">les parois de l'espace tampon</param>
    void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon);

    /// <summary>
    /// Calcul du coefficient d'affaiblissement des capteurs
    /// </summary>
    /// <param name="aCapteur_PV">les capteurs</param>
    void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV);

    /// <summary>
    /// Calcul du coefficient d'affaiblissement des boucle solaires en toiture
    /// </summary>
    /// <param name="aBoucleSolaire">les boucles solaires thermiques en toiture</param>
    void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire);

    #endregion

    #endregion
  }
}
