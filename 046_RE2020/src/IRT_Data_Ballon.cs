/*
 * Declares the stored data of a ballon in three layers. The first is a read-only base with Index,
 * Name and Id_Fou_Sto. The second is a settable description with matching base and appoint groups
 * of volume, certification status, nature, UA_S, maximum temperature and thermostat settings. The
 * third is a decentralised variant. Each layer re-declares members with new, which hides them
 * rather than overriding them, so which declaration a caller uses depends on the interface type it
 * holds.
 */
using System;

namespace RE2020
{
    /// <summary>
    /// Read-only view, so code that only identifies a ballon can take this type without gaining
    /// setters.
    /// </summary>
    public interface IRT_Data_Ballon_Base
    {
        int Index { get; }
        string Name { get; }
        RT_Id_FouGen_Mode1 Id_Fou_Sto { get; }
    }
    public interface IRT_Data_Ballon: IRT_Data_Ballon_Base
    {
        /// <summary>
        /// Re-declared with new to add a setter. A class implementing IRT_Data_Ballon must satisfy
        /// both this member and the base getter; one public read-write property does both.
        /// </summary>
        new RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }

        RT_Type_Ballon Type_prod_stockage {  get; set; }
        RT_Type_Accumulateur_ECS Type_accumulateur_ECS {  get; set; }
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
        double V_tot_appoint { get; set; }
        RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }
        RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }
        double UA_S_appoint { get; set; }
        double Theta_Max_appoint { get; set; }
        /// <summary>
        /// The thermostat settings come in matching base and appoint sets (type_gest_th,
        /// Statut_Delta_Theta, Delta_Theta, hech, z_reg); only the appoint side adds z_appoint.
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
        int z_appoint { get; set; }
        int z_reg_appoint { get; set; }
        double delta_reg_bcl_ch { get; set; }
        /// <summary>
        /// Collection des  regulation ballon  (Saisonnier)
        /// </summary>
        Data_Gestion_Regulation_Thermostat_Ballon_Collection Gestion_Regulation_Thermostat_Ballon_Collection { get; set; }
        double Theta_Cons { get; set; }
    }
    /// <summary>
    /// Adds Id_Fou_Gen and a collection of appoint sources. It then re-declares most inherited
    /// settable members with new, with the same types and accessors. Id_Fou_Sto,
    /// Type_accumulateur_ECS, the regulation collection and Theta_Cons are left as inherited.
    /// </summary>
    public interface IRT_Data_Ballon_Decentralise : IRT_Data_Ballon
    {
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }
        /// <summary>
        /// Because each of these hides its IRT_Data_Ballon member, an explicit implementation could
        /// back the two declarations separately. A single public property keeps reads through
        /// either interface type consistent.
        /// </summary>
        new RT_Type_Ballon Type_prod_stockage { get; set; }
        new int nb_sto_b { get; set; }
        new int nb_assembl { get; set; }
        new double V_tot { get; set; }
        new RT_Valeur_Saisie_Defaut Statut_faux { get; set; }
        new double f_aux { get; set; }
        new RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }
        new RT_Nature_Ballon Nature_Ballon { get; set; }
        new double UA_S { get; set; }
        new double Theta_Max { get; set; }
        new double b_sto_e { get; set; }
        new double V_tot_appoint { get; set; }
        new RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }
        new RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }
        new double UA_S_appoint { get; set; }
        new double Theta_Max_appoint { get; set; }
        new RT_Gestion_Thermostat_Ballon type_gest_th_base { get; set; }
        new RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base { get; set; }
        new double Delta_Theta_base { get; set; }
        new double hech_base { get; set; }
        new int z_reg_base { get; set; }
        new RT_Gestion_Thermostat_Ballon type_gest_th_appoint { get; set; }
        new RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint { get; set; }
        new double Delta_Theta_appoint { get; set; }
        new double hech_appoint { get; set; }
        new int z_appoint { get; set; }
        new int z_reg_appoint { get; set; }
        new double delta_reg_bcl_ch { get; set; }
    }
}
