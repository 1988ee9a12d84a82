/*
 * Abstract base that adds nothing to Typologie_Tertiaire; its constructor only runs the base one.
 */
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;

namespace RT2012.Typologie
{
    abstract class Typologie_Hotellerie_Autre_Hebergement_Restauration : Typologie_Tertiaire
    {
        public Typologie_Hotellerie_Autre_Hebergement_Restauration() : base()
        {
        }
    }
}
