/*
 * Declares an abstract Typologie_Tertiaire subtype with an empty public constructor and no members
 * of its own.
 */
namespace RE2020.Services.Typologie
{
    /// <summary>
    /// Hôtellerie-Autre Hébergement-Restauration
    /// </summary>
    abstract class Typologie_Hotellerie_Autre_Hebergement_Restauration : Typologie_Tertiaire
    {
        public Typologie_Hotellerie_Autre_Hebergement_Restauration()
        {

        }
    }
}
