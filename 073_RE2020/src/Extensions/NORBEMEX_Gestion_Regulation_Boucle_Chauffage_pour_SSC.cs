/*
 * Holds a settable delta_reg_bcl_ch, an int z and a double array v_z; IRT_Data_Ballon_Decentralise
 * declares the same delta_reg_bcl_ch.
 */
namespace RE2020.Extensions
{
    public interface NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC
    {
        double delta_reg_bcl_ch { get; set; }
        int z { get; set; }
        double[] v_z { get; set; }
    }
}
