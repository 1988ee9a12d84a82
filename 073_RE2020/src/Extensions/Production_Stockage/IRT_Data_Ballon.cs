/*
 * Extends the read-only tank identity of IRT_Data_Ballon_Base into a full read-write data
 * contract. Most physical fields come twice, once for the main tank and once with an _appoint
 * suffix, and each thermostat setting exists for base and for appoint. Id_Fou_Sto is redeclared
 * with a setter, which hides the get-only base member; one public property in an implementing
 * class satisfies both declarations.
 */
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IRT_Data_Ballon : IRT_Data_Ballon_Base
    {
        // renommage du champ
        RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }

        RT_Type_Ballon Type_prod_stockage { get; set; }

        RT_Type_Accumulateur_ECS Type_accumulateur_ECS { get; set; }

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

        // Données du ballon d'appoint
        double V_tot_appoint { get; set; }

        RT_Valeur_Certifiee_Justifiee_Defaut_Ballon Valeur_Certifiee_Justifiee_Defaut_Appoint { get; set; }

        RT_Nature_Ballon Nature_Ballon_Appoint { get; set; }

        double UA_S_appoint { get; set; }

        double Theta_Max_appoint { get; set; }
        // Fin données du ballon d'appoint

        // Gestion Thermostat

        RT_Gestion_Thermostat_Ballon type_gest_th_base { get; set; }

        /// <summary>
        /// Statut_Delta_Theta_Base and Delta_Theta_base form a status and value pair; the appoint
        /// side repeats the same pattern with Statut_Delta_Theta_Appoint and Delta_Theta_appoint.
        /// </summary>
        RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Base { get; set; }

        double Delta_Theta_base { get; set; }

        double hech_base { get; set; }

        int z_reg_base { get; set; }

        RT_Gestion_Thermostat_Ballon type_gest_th_appoint { get; set; }

        RT_Valeur_Declaree_Defaut Statut_Delta_Theta_Appoint { get; set; }

        double Delta_Theta_appoint { get; set; }

        double hech_appoint { get; set; }

        /// <summary>
        /// Only the appoint side has a zone index z_appoint besides its z_reg index; the base side
        /// has z_reg_base alone.
        /// </summary>
        int z_appoint { get; set; }

        int z_reg_appoint { get; set; }

        double delta_reg_bcl_ch { get; set; }

        // fin Gestion thermostat

        Data_Gestion_Regulation_Thermostat_Ballon_Collection Gestion_Regulation_Thermostat_Ballon_Collection { get; set; }

        double Theta_Cons { get; set; }

    }
}
