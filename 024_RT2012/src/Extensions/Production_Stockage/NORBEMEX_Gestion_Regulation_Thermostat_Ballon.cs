namespace RT2012.Extensions.Production_Stockage
{
  /// <summary>
  /// Donnée du gestionnaire de régulation ballon
  /// </summary>
  public interface NORBEMEX_Gestion_Regulation_Thermostat_Ballon
  {
    /// <summary>
    /// Température de consigne
    /// </summary>
    double theta_c { get; set; }

    /// <summary>
    /// Delta theta du gestionnaire de regulation
    /// </summary>
    double delta_theta { get; set; }

    /// <summary>
    /// Zone de la sonde du gestionnaire de regulation
    /// </summary>
    int z { get; set; }

    /// <summary>
    /// Zone de regulation du gestionnaire de regulation
    /// </summary>
    int z_reg { get; set; }

    /// <summary>
    /// Le volume extrait
    /// </summary>
    double[] v_z { get; set; }

    /// <summary>
    /// Identifiant du type de gestion
    /// </summary>
    int type_gest_th { get; set; }

    /// <summary>
    /// Nombre de zone
    /// </summary>
    int n_zone { get; set; }

    /// <summary>
    /// spécifique extension
    /// </summary>
    COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension> Data_Gestion_Regulation_Thermostat_Ballon_Extension { get; set; }
  }
}
