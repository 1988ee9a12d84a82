/*
 * Plain record of a name and three double values a, b and c.
 */
namespace Caissons
{
    public class RejetCaisson
    {
        public string nom;
        public double a;
        public double b;
        public double c;
    }
}
