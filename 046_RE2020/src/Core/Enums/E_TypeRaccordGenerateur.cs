/*
 * Two connection kinds; Permanent is 0 and therefore the default.
 */
namespace RE2020.Core.Enums
{
    internal enum E_TypeRaccordGenerateur
    {
        Permanent,

        AvecIsolationPossible
    }
}
