/*
 * Data contract for a decentralised storage tank that extends IRT_Data_Ballon and
 * IRT_Data_Ballon_Base; every member it adds is a settable property. Most values come in pairs for
 * the base part and the appoint part: volume, certified status, nature, UA_S, Theta_Max,
 * thermostat management type, Delta_Theta status and value, hech and z_reg. Some names are
 * lowercase and are kept as they stand.
 */
using RT2012.Extensions.Enums;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;

namespace RT2012.Extensions
{
    public interface IRT_Data_Ballon_Decentralise : RT2012.Extensions.Production_Stockage.IRT_Data_Ballon, RT2012.Extensions.Production_Stockage.IRT_Data_Ballon_Base
    {
        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }

        /// <summary>
        /// Settable, so the whole appoint source collection can be replaced at once.
        /// </summary>
        Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set;}

        RT_Type_Ballon Type_prod_stockage { get; set; }

        int nb_sto_b { get; set; }

        int nb_assembl { get; set; }

        double V_tot { get; set; }

        /// <summary>
        /// Typed RT_Valeur_Saisie_Defaut and paired with f_aux, which holds the double.
        /// </summary>
        RT_Valeur_Saisie_Defaut Statut_faux { get; set; }

        double f_aux { get; set; }

        RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut { get; set; }

        RT_Nature_Ballon Nature_Ballon { get; set; }

        double UA_S { get; set; }

        double Theta_Max { get; set; }

        double b_sto_e { get; set; }

        /// <summary>
        /// The appoint fields below mirror the base fields above; keep the two groups matching when
        /// adding a field.
        /// </summary>
        double V_tot_appoint { get; set; }

        RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }

        RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }

        double UA_S_appoint { get; set; }

        double Theta_Max_appoint { get; set; }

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
        /// z_appoint has no base counterpart, unlike z_reg_appoint and z_reg_base.
        /// </summary>
        int z_appoint { get; set; }

        int z_reg_appoint { get; set; }

        double delta_reg_bcl_ch { get; set;}
    }
}
