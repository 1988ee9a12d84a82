/*
 * Tank data with a zone count n_zone and the arrays v_z and Theta_initiale_z. Nothing here makes
 * their lengths match n_zone, so callers must keep them consistent.
 */
namespace RE2020
{
    public interface NORBEMEX_Data_Ballon_Stockage : NORBEMEX_Data_Base
    {
        double[] v_z { get; set; }
        double[] Theta_initiale_z { get; set; }
        double b_sto_e { get; set; }
        double UA_S { get; set; }
        int n_zone { get; set; }
        double Theta_Max { get; set; }
        double hech_base { get; set; }
        double hech_appoint { get; set; }
    }
}
