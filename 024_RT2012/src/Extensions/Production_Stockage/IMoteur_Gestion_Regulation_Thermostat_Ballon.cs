/*
 * Thermostat regulation engine for a tank: it holds settable thermostat management data, computes
 * an integer through Calcul_de_f_p and answers, zone by zone, whether heat is received.
 */
namespace RT2012.Extensions.Production_Stockage
{
  #region Usings
    using RT2012.Extensions.Enums;
    using RT2012.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;
  #endregion Usings

  public interface IMoteur_Gestion_Regulation_Thermostat_Ballon
  {
    #region Instance Properties
    NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon Data { get; set; }
    #endregion Instance Properties
    #region Methods

    int Calcul_de_f_p();

    /// <summary>
    /// The array arguments are passed as references, so any change an implementation makes to their
    /// elements is visible to the caller.
    /// </summary>
    bool Zone_Recoit_Chaleur(
      int zone, 
      bool IsBase, 
      double theta_c,
      double Rho_Cp_Eau,
      double vp_tot, 
      int z_reg, 
      double delta_theta, 
      double[] theta_z_prec, 
      double[] theta_z_prec_h_2, 
      double[] v_z, 
      double[] p_e_z);

    #endregion Methods

  }
}
