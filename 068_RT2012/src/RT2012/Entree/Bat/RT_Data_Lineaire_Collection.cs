/*
 * Typed list of linear thermal bridges: Add places an RT_Data_Lineaire in the inherited List, and
 * the indexer, which hides the base one with new, casts the stored item back to that type.
 */
using System.Runtime.InteropServices;

namespace RT2012.Entree.Bat
{
    [ProgId("RT2012.Entree.Bat.RT_Data_Lineaire_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Lineaire_Collection : RT2012.RT_Data_Base_Collection
    {
        public RT_Data_Lineaire_Collection() { }
        ~RT_Data_Lineaire_Collection() { }

        #region indexeur
        public new RT_Data_Lineaire this[int aIndice]
        {
            get
            {
                return (RT_Data_Lineaire)List[aIndice];
            }
        }
        #endregion
        public void Add(RT_Data_Lineaire aLineaire)
        {
            List.Add(aLineaire);
        }
    }
}
