/*
 * Holds RT_Data_Baie objects in the list inherited from RT_Data_Base_Collection, with a typed read
 * indexer and a typed Add that COM clients reach through the AutoDual class interface.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Baie_Collection")]
    public class RT_Data_Baie_Collection : RT_Data_Base_Collection
    {
        #region Constructeur / Destructeur
        public RT_Data_Baie_Collection()
            : base()
        {
        }
        ~RT_Data_Baie_Collection()
        {
        }
        #endregion

        #region Méthodes publiques

        public RT_Data_Baie this[int aIndice]
        {
            // The cast throws InvalidCastException if something other than an RT_Data_Baie reached
            // the list.
            get { return (RT_Data_Baie)List[aIndice]; }
        }

        public void Add(RT_Data_Baie aBaie)
        {
            List.Add(aBaie);
        }

        #endregion
    }
}
