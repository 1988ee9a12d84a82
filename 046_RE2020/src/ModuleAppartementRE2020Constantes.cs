/*
 * Declares an empty internal class with no members in the RE2020 namespace.
 */
namespace RE2020
{
    class ModuleAppartementRE2020Constantes
    {
    }
}
