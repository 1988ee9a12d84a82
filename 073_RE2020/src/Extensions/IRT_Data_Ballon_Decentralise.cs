/*
 * Extends IRT_Data_Ballon with settable members only. Many come in pairs, a plain or _base member
 * with an _appoint twin, such as UA_S and UA_S_appoint, Theta_Max and Theta_Max_appoint, and
 * hech_base and hech_appoint.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Production_Stockage;

namespace RE2020.Extensions
{
    public interface IRT_Data_Ballon_Decentralise: IRT_Data_Ballon
    {
        /// <summary>
        /// Id_Fou_Gen is settable here, while NORBEMEX_Data_Generateur and IMoteur_Generateur
        /// expose a read-only Id_Fou_Gen of the same enum.
        /// </summary>
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }
        Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }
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
        double V_tot_appoint { get; set; }
        RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }
        RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }
        double UA_S_appoint { get; set; }
        double Theta_Max_appoint { get; set; }
        RT_Gestion_Thermostat_Ballon type_gest_th_base { get; set; }
        RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base { get; set; }
        double Delta_Theta_base { get; set; }
        double hech_base { get; set; }
        /// <summary>
        /// z_reg_base has no z_base partner, while the appoint side has both z_appoint and
        /// z_reg_appoint.
        /// </summary>
        int z_reg_base { get; set; }
        RT_Gestion_Thermostat_Ballon type_gest_th_appoint { get; set; }
        RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint { get; set; }
        double Delta_Theta_appoint { get; set; }
        double hech_appoint { get; set; }
        int z_appoint { get; set; }
        int z_reg_appoint { get; set; }
        /// <summary>
        /// delta_reg_bcl_ch has the same name and type as in
        /// NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC, so one property can satisfy both
        /// contracts.
        /// </summary>
        double delta_reg_bcl_ch { get; set; }
    }
}
