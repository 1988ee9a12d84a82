/*
 * Overrides Get_Nb_Bouchon to return 2.0 for every commerce typology derived from this abstract
 * class.
 */
using RE2020.Entree.Ecl;
using RE2020.Entree.Eex;
using RE2020.Entree.Ein;
using RE2020.Entree.Bat;
using RE2020.Extensions;
namespace RE2020.Typologie
{
    abstract class Typologie_Commerces: Typologie_Tertiaire
    {
        public override double Get_Nb_Bouchon()
        {
            return 2.0;
        }
    }
}
