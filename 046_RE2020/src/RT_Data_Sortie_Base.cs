/*
 * Abstract marker base for output objects, adding nothing to RT_Data_Objet_Base.
 */
namespace RE2020
{
  public abstract class RT_Data_Sortie_Base : RT_Data_Objet_Base
  {
    // Constructeurs
    protected RT_Data_Sortie_Base() : base()
    {
    }
  }
}
