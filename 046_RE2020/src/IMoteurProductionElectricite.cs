/*
 * Read-only electricity production of a named producer, given separately for Ecs, Ch and Fr.
 */
namespace RE2020
{
    public interface IMoteurProductionElectricite
    {
        string ProdElecName { get; }
        double ProdElecEcs { get; }
        double ProdElecCh { get; }
        double ProdElecFr { get; }
    }
}
