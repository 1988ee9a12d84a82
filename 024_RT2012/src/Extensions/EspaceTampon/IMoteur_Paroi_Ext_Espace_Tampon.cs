/*
 * Engine view of one buffer-space exterior wall: its input values are read-only, FfDir and FfDiff
 * are settable, and Calcul_Isr returns a value while Calcul_Etp returns none.
 */
namespace RT2012.Extensions.EspaceTampon
{
  public interface IMoteur_Paroi_Ext_Espace_Tampon
  {
    double FfDir { get; set; }
    double FfDiff { get; set; }
    int Index { get; }
    int[] Id_Mas { get; }
    int Id_Ori { get; }
    double Rouv_max { get; }
    double Swe_ap { get; }
    double Swe_sp { get; }
    double Tle_ap { get; }
    double Tle_sp { get; }
    double Uue { get; }
    double Aue { get; }
    double Isr { get; }
    double Etp { get; }
    double Calcul_Isr();
    void Calcul_Etp();
  }
}
