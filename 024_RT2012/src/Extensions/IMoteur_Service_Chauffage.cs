/*
 * Heating service: Run_Ch takes aQreq, aTheta_aval and aRat_puiDispo and returns a double.
 */
namespace RT2012.Extensions
{
    public interface IMoteur_Service_Chauffage
    {
        double Pn_Gen_Ch { get; }

        RT_Consommations_Energies Q_Cef_Ch { get; }

        double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
