/*
 * Runs one request, with its load, downstream temperature and available-power ratio, for hot water
 * or heating through a settable storage generator.
 */
namespace RE2020
{
    public interface IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
    {
        IMoteur_Generateur Generateur_Pour_Stockage { get; set; }

        double Run_Ecs(double aQ_req, double aTheta_aval, double aRat_puiDispo);

        double Run_Ch(double aQ_req, double aTheta_aval, double aRat_puiDispo);
    }
}
