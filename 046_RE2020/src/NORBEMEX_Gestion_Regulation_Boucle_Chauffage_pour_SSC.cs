/*
 * Settable regulation values: delta_reg_bcl_ch, an integer z and a v_z array.
 */
namespace RE2020
{
    public interface NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC
    {
        double delta_reg_bcl_ch { get; set; }
        int z { get; set; }
        double[] v_z { get; set; }
    }
}
