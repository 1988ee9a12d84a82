/*
 * Exposes a read-only ProdElecName with three read-only doubles, one for each of the suffixes Ecs,
 * Ch and Fr.
 */
namespace RE2020.Extensions
{
    public interface IMoteurProductionElectricite
    {
        string ProdElecName { get; }
        double ProdElecEcs { get; }
        double ProdElecCh { get; }
        double ProdElecFr { get; }
    }
}
