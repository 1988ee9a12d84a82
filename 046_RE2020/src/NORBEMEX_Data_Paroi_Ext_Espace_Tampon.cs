/*
 * Exterior wall of a buffer space: orientation, mask identifiers, maximum opening ratio Rouv_max,
 * paired _ap and _sp values for Swe and Tle, and Uue, Aue and Beta.
 */
using RE2020.GARTARADecoration;


namespace RE2020
{
    public interface NORBEMEX_Data_Paroi_Ext_Espace_Tampon
    {
        int[] Id_Mas { get; set; }
        int Id_Ori { get; set; }

        double Rouv_max { get; set; }
        double Swe_ap { get; set; }
        double Swe_sp { get; set; }
        double Tle_ap { get; set; }
        double Tle_sp { get; set; }
        double Uue { get; set; }
        double Aue { get; set; }
        double Beta { get; set; }   
    }
}
