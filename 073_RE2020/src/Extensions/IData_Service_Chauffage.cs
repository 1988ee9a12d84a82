/*
 * Adds a read-only Idpriorite_Ch and Theta_max_av_IGen to the NORBEMEX_Data_Generateur contract.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IData_Service_Chauffage: NORBEMEX_Data_Generateur
    {
        int Idpriorite_Ch { get; }
        double Theta_max_av_IGen { get; }
    }
}
