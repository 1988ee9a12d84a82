/*
 * Internal contract with the same shape as the Ch service: Pn_Gen_Ecs, Q_Cef_Ecs, and Run_Ecs with
 * the same three arguments. It also carries settable IdEcs_Seul, IdGnr_ecs_saisonnier and
 * Id_Saisonnier_ECS identifiers. IMoteur_Production_Stockage inherits both services.
 */
using System.Xml.Serialization;

namespace RE2020
{
    internal interface IMoteur_Service_ECS
    {
        int IdEcs_Seul { get; set; }
        int IdGnr_ecs_saisonnier { get; set; }
        E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; }
        double R_fonctecs { get; }
        double Pn_Gen_Ecs { get; }
        RT_Consommations_Energies Q_Cef_Ecs { get; }

        double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
