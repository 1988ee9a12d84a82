/*
 * Typed collection of local scenarios, created by each zone scenario; the indexer casts the stored
 * entry, so it expects only local scenarios in the list.
 */
namespace RE2020.Entree.Ein
{
    public class RT_Data_Scenario_Local_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Scenario_Local_Collection() { }
        ~RT_Data_Scenario_Local_Collection() { }

        /// <summary>
        /// Borne par défaut
        /// </summary>
        public new RT_Data_Scenario_Local this[int aIndice] { get => (RT_Data_Scenario_Local)List[aIndice]; }

        public void Add(RT_Data_Scenario_Local aScenarioLocal)
        {
            // Entries added here pass the indexer's cast.
            List.Add(aScenarioLocal);
        }
    }
}
