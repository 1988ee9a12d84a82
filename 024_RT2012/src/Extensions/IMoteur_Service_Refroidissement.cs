/*
 * Cooling service whose Run_Fr shares the heating and ECS parameters; Id_Refroidi is settable by
 * callers.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Service_Refroidissement
    {
        int Id_Refroidi { get; set; }

        double Pn_Gen_Fr { get; }
        RT_Consommations_Energies Q_Cef_Fr { get; }

        double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
