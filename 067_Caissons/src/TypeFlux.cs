/*
 * Assigns fixed integer values to flow kinds, with autre set at 99.
 */
namespace Caissons
{
    public enum TypeFlux
    {
        simpleFlux = 1,
        doubleFluxDuolix = 2,
        doubleFluxCentralise = 3,
        autre = 99
    }
}
