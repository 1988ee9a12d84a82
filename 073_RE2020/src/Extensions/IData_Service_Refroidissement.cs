/*
 * Adds Idpriorite_Fr and Theta_min_av_IGen to NORBEMEX_Data_Generateur, in the slot where the Ch
 * contract declares Theta_max_av_IGen.
 */
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions
{
    public interface IData_Service_Refroidissement:NORBEMEX_Data_Generateur
    {
        int Idpriorite_Fr { get; }
        double Theta_min_av_IGen { get; }
    }
}
