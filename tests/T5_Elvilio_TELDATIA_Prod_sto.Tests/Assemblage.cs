// Test support shared by the tests of the Titre V production-storage plug-ins whose tank needs a
// given plug-in generator (062 with 085's heat-pump water heater, 017, 034 and 056 with their
// solar loops): the engine hands a tank its generators wrapped in an assembly; this one passes
// the tank's calls on to the plug-in engine it holds.
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

namespace RT2012.Plugins.Tests
{
    class Assemblage : IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
    {
        public Assemblage(IMoteur_Generateur generateur) { Generateur_Pour_Stockage = generateur; }

        public IMoteur_Generateur Generateur_Pour_Stockage { get; set; }

        public double Run_Ecs(double aQ_req, double aTheta_aval, double aRat_puiDispo)
        {
            return ((IMoteur_Service_ECS)Generateur_Pour_Stockage).Run_Ecs(aQ_req, aTheta_aval, aRat_puiDispo);
        }

        public double Run_Ch(double aQ_req, double aTheta_aval, double aRat_puiDispo)
        {
            return ((IMoteur_Service_Chauffage)Generateur_Pour_Stockage).Run_Ch(aQ_req, aTheta_aval, aRat_puiDispo);
        }
    }
}
