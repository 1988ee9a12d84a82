using RT2012.Entree.Bat;
using RT2012.Entree.Ecl;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    /// <summary>
    /// Shared base for commercial typologies, fixing the number of plugs added in the flat-rate
    /// mode.
    /// </summary>
    internal abstract class Typologie_Commerces : Typologie_Tertiaire
    {
        public override double Get_Nb_Bouchon()
        {
            // On doit ajouter 2 bouchons pour le magasin comme le mode forfaitaire permet de calculer un seul bouchon
            return 2.0;
        }
    }
}
