/*
 * Typed wrapper over RT_Data_Base_Collection for PV inverter records: the indexer casts each
 * stored item back to RT_Data_Onduleur_PV, and Add takes only that type.
 */
using System.Collections.Generic;


namespace RE2020
{
    public class RT_Data_Onduleur_PV_Collection : RT_Data_Base_Collection
    {
        #region Constructeurs
        public RT_Data_Onduleur_PV_Collection()
        { }

        ~RT_Data_Onduleur_PV_Collection()
        { }
        #endregion Constructeurs
        #region Accesseurs
        public new RT_Data_Onduleur_PV this[int aIndice]
        {
            get
            {
               // The explicit cast throws InvalidCastException if an item of another type was
               // placed in List.
               return (RT_Data_Onduleur_PV)List[aIndice];
            }
        }
        #endregion Accesseurs

        #region Méthodes
        public void Add(RT_Data_Onduleur_PV aOnduleurPV)
        { List.Add(aOnduleurPV); }
        #endregion //Méthodes

    }
}
