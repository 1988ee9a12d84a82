/*
 * ECS counterpart of the heating service, with the same Run parameters plus settable IdEcs_Seul
 * and read-only R_fonctecs.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Service_ECS
    {
        int IdEcs_Seul { get; set; }

        double R_fonctecs { get; }

        double Pn_Gen_Ecs { get; }

        RT_Consommations_Energies Q_Cef_Ecs { get; }

        double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
