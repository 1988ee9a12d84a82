/*
 * Typed wrapper over RT_Data_Base_Collection for terminal-duct objects: Add puts an
 * RT_Data_Bouche_Conduit into the inherited List, and the read-only indexer casts the element back
 * to that type.
 */
using System.Xml.Schema;
using System.Xml.Serialization;


namespace RE2020
{
    public class RT_Data_Bouche_Conduit_Collection : RT_Data_Base_Collection
    {
        #region methode
        public RT_Data_Bouche_Conduit this[int aIndice]
        {
            get
            {
                return (RT_Data_Bouche_Conduit)this.List[aIndice];
            }
        }

        public void Add(RT_Data_Bouche_Conduit aBoucheConduit)
        {
            this.List.Add(aBoucheConduit);
        }
        #endregion

        #region constructeur
        public RT_Data_Bouche_Conduit_Collection()
        {
        }

        ~RT_Data_Bouche_Conduit_Collection()
        {
        }
        #endregion
    }
}
