/*
 * Declares an internal class with no members in the RE2020.Entree.Dis namespace.
 */
namespace RE2020.Entree.Dis
{
    internal class ModuleAppartementRE2020Constantes
    {
    }

}
