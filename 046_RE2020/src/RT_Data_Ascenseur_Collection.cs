/*
 * Typed collection of elevators: the indexer casts stored items back to RT_Data_Ascenseur, and Add
 * goes through the base list, which rejects duplicate Index values.
 */
namespace RE2020
{
  public class RT_Data_Ascenseur_Collection : RT_Data_Base_Collection
  {
    public RT_Data_Ascenseur_Collection() : base() { }

    ~RT_Data_Ascenseur_Collection() { }
    
    public RT_Data_Ascenseur this[int aIndice]
    {
      get
      {
        return ((RT_Data_Ascenseur)(List[aIndice]));
      }
    }
    
    public void Add(RT_Data_Ascenseur aAscenseur)
    {
      List.Add(aAscenseur);
    }
  }
}
