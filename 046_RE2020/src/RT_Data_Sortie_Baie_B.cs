/*
 * Output record that adds two doubles, Usp_Reel and Uap_Reel, to RT_Data_Sortie_Base; constructor
 * and finalizer do nothing.
 */
namespace RE2020 {
  using GARTARADecoration;

  public class RT_Data_Sortie_Baie_B : RT_Data_Sortie_Base {
    public RT_Data_Sortie_Baie_B() {
      
    }
    ~RT_Data_Sortie_Baie_B() {
      
    }

    public double Usp_Reel { get; set; }
    public double Uap_Reel { get; set; }
    #region résultats
    
    #endregion

  }

}
