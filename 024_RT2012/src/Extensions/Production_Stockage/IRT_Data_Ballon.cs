/*
 * Full plug-out data for a storage tank: every property declared here is settable, and many
 * base-part properties have an appoint counterpart of the same type.
 */
namespace RT2012.Extensions.Production_Stockage
{
  using RT2012.Extensions.Collections_PlugOut;
  using RT2012.Extensions.Enums;

  /// <summary>
  /// Plugout element de stockage
  /// </summary>
  public interface IRT_Data_Ballon : IRT_Data_Ballon_Base
  {
    /// <summary>
    /// Redeclaring Id_Fou_Sto with a setter hides the read-only member of IRT_Data_Ballon_Base, so
    /// through a base reference only the getter is reachable.
    /// </summary>
    RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }
    RT_Type_Ballon Type_prod_stockage { get; set; }
    int nb_sto_b { get; set; }
    int nb_assembl { get; set; }

    double V_tot { get; set; }
    RT_Valeur_Saisie_Defaut Statut_faux { get; set; }    
    double f_aux { get; set; }

    RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }
    RT_Nature_Ballon Nature_Ballon { get; set; }   
    double UA_S { get; set; }
    double Theta_Max { get; set; }
    double b_sto_e { get; set; }
    /// <summary>
    /// The appoint block repeats volume, certification status, nature, UA_S and Theta_Max with the
    /// base part's types; keep both blocks in step when adding a property.
    /// </summary>
    double V_tot_appoint { get; set; }
    RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }
    RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }   
    double UA_S_appoint { get; set; }
    double Theta_Max_appoint { get; set; }
    /// <summary>
    /// Base thermostat settings: management type, a declared-or-default status beside
    /// Delta_Theta_base, then hech_base and z_reg_base.
    /// </summary>
    RT_Gestion_Thermostat_Ballon type_gest_th_base { get; set; }
    RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base { get; set; }
    double Delta_Theta_base { get; set; }
    double hech_base { get; set; }
    int z_reg_base { get; set; }
    RT_Gestion_Thermostat_Ballon type_gest_th_appoint { get; set; }
    RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint { get; set; }
    double Delta_Theta_appoint { get; set; }
    double hech_appoint { get; set; }
    /// <summary>
    /// z_appoint has no base-part counterpart among these properties.
    /// </summary>
    int z_appoint { get; set; }
    int z_reg_appoint { get; set; }
    double delta_reg_bcl_ch { get; set; }

    // import interne pour le gestionnaire de regulation thermostat ballon
    Data_Gestion_Regulation_Thermostat_Ballon_Collection Gestion_Regulation_Thermostat_Ballon_Collection { get; set; }
  }
}
