/*
 * Exposes Pn_Gen_Ch, the RT_Consommations_Energies Q_Cef_Ch, and Run_Ch, which maps aQreq,
 * aTheta_aval and aRat_puiDispo to a double. IMoteur_Service_ECS and
 * IMoteur_Service_Refroidissement share this shape.
 */
namespace RE2020.Extensions
{
    public interface IMoteur_Service_Chauffage
    {

        double Pn_Gen_Ch { get; }
        RT_Consommations_Energies Q_Cef_Ch { get; }

        double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo);
    }
}
