/*
 * Adds one double, Bther, to RT_Data_Sortie_Base; the constructor does nothing.
 */
namespace RE2020 {
  using GARTARADecoration;

  public class RT_Data_Sortie_Paroi_Opaque_B : RT_Data_Sortie_Base {
    public RT_Data_Sortie_Paroi_Opaque_B() {
      
    }

    public double Bther { get; set; }
    #region résultats
    #endregion

  }

}
