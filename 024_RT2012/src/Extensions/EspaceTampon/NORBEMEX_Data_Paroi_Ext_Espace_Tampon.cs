/*
 * Serialisable inputs of one buffer-space exterior wall, all settable; Id_Mas is an integer array,
 * so a wall can reference several entries, while Id_Ori is a single integer.
 */
namespace RT2012.Extensions.EspaceTampon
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
