/*
 * Typed wrapper over RT_Data_Base_Collection for puits climatique objects: Add stores an
 * RT_Data_Puits_Climatique in the inherited List, and the read-only indexer casts it back.
 */
namespace RE2020
{
    public class RT_Data_Puits_Climatique_Collection : RT_Data_Base_Collection
    {
        #region methode

        public RT_Data_Puits_Climatique this[int aIndice]
        {
            get
            {
                return (RT_Data_Puits_Climatique)this.List[aIndice];
            }
        }

        public void Add(RT_Data_Puits_Climatique aPuitClimatique)
        {
            this.List.Add(aPuitClimatique);
        }

        #endregion
        #region constructeur
        public RT_Data_Puits_Climatique_Collection()
        {
        }

        ~RT_Data_Puits_Climatique_Collection()
        {
        }
        #endregion
    }
}
