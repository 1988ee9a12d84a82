/*
 * Typed wrapper over RT_Data_Base_Collection for air inlets: Add stores an RT_Data_Entree_Air in
 * the inherited List, and the read-only indexer casts it back.
 */
namespace RE2020
{
    public class RT_Data_Entree_Air_Collection : RT_Data_Base_Collection
    {
        #region methode
        public RT_Data_Entree_Air this[int aIndice]
        {
            get
            {
                return (RT_Data_Entree_Air)this.List[aIndice];
            }
        }

        public void Add(RT_Data_Entree_Air aEntreeAir)
        {
            this.List.Add(aEntreeAir);
        }
        #endregion

        #region constructeur
        public RT_Data_Entree_Air_Collection()
        {
        }

        ~RT_Data_Entree_Air_Collection()
        {
        }
        #endregion
    }
}
