/*
 * Plain data holder for one dwelling configuration: the séjour and chambre fields hold
 * '+'-separated inlet codes that EntreeAir counts, counting rm for séjours and mar for chambres.
 */
namespace Caissons
{
    public class ConfigLogementInsufflation
    {
        public string configLogement = "";
        public string sejour1;
        public string sejour2;
        public string chambre1;
        public string chambre2;
        public string chambre3;
        public string chambre4;
        public string chambre5;
        public string chambre6;
        public double qvMax;
        public double qvMin;
        public double qvRep;
        public double smea;
        public string rm;
        public string mar;
        public double cdep1;
        public double cdep2;
        public double cdep3a;
        public double cdep3b;
    }

}
