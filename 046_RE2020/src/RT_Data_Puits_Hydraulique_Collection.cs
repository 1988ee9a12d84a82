/*
 * Typed wrapper over RT_Data_Base_Collection for puits hydraulique objects: Add stores an
 * RT_Data_Puits_Hydraulique in the inherited List, and the read-only indexer casts it back.
 */
namespace RE2020
{
    public class RT_Data_Puits_Hydraulique_Collection : RT_Data_Base_Collection
    {
        #region methode
        public RT_Data_Puits_Hydraulique this[int aIndice]
        {
            get
            {
                return (RT_Data_Puits_Hydraulique)this.List[aIndice];
            }
        }

        public void Add(RT_Data_Puits_Hydraulique aPuitsHydraulique)
        {
            this.List.Add(aPuitsHydraulique);
        }
        #endregion
        #region constructeur
        public RT_Data_Puits_Hydraulique_Collection()
        {
        }

        ~RT_Data_Puits_Hydraulique_Collection()
        {
        }
        #endregion
    }
}
