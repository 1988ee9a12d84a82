/*
 * Output record that adds seven double result values to RT_Data_Sortie_Base; its constructor and
 * finalizer do nothing.
 */
namespace RE2020 {
  using GARTARADecoration;
  public class RT_Data_Sortie_Ascenseur_C : RT_Data_Sortie_Base {
    public RT_Data_Sortie_Ascenseur_C() {
      
    }
    ~RT_Data_Sortie_Ascenseur_C() {
      
    }

    #region résultats
    public double O_Eti { get; set; }
    public double O_Etm { get; set; }
    public double O_Etot { get; set; }
    public double m_O_Cef_asc { get; set; }
    public double O_Emoy { get; set; }
    public double O_Tmobh { get; set; }
    public double O_Ndem { get; set; }

    #endregion
  }
}
