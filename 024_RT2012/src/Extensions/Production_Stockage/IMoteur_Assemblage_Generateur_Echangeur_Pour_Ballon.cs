/*
 * Pairs a storage tank assembly with a settable Generateur_Pour_Stockage generator and offers two
 * run methods.
 */
namespace RT2012.Extensions.Production_Stockage
{
  public interface IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
  {
    #region Instance Properties

    #region Association Moteur_GenmntProdEchange

    /// <summary>
    /// rôle Generateur pour Stockage 
    /// </summary>
    IMoteur_Generateur Generateur_Pour_Stockage { get; set; }

    #endregion Association Moteur_GenmntProdEchange
    #endregion Instance Properties

    #region Instance Methods
    /// <summary>
    /// Run_Ch and Run_Ecs share the signature (aQ_req, aTheta_aval, aRat_puiDispo) and each returns
    /// a double, so the caller picks the service by which method it calls.
    /// </summary>
    double Run_Ch(double aQ_req, double aTheta_aval, double aRat_puiDispo);

    double Run_Ecs(double aQ_req, double aTheta_aval, double aRat_puiDispo);
    #endregion Instance Methods
  }
}
