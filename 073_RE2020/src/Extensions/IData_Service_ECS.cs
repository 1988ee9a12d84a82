/*
 * Adds a single read-only Idpriorite_Ecs to NORBEMEX_Data_Generateur, in the same shape as the Ch
 * and Fr service data contracts.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IData_Service_ECS: NORBEMEX_Data_Generateur
    {
        int Idpriorite_Ecs { get; }
    }
}
