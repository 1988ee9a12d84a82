/*
 * Holds RT_Data_Brasseur_Air items in the inherited list behind a typed indexer and Add, exposed
 * to COM as an AutoDual class.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Brasseur_Air_Collection")]
    public class RT_Data_Brasseur_Air_Collection : RT_Data_Base_Collection
    {
        #region Constructeur / Destructeur
        public RT_Data_Brasseur_Air_Collection()
            : base()
        {
        }
        ~RT_Data_Brasseur_Air_Collection()
        {
        }
        #endregion

        #region Méthodes publiques
        public RT_Data_Brasseur_Air this[int aIndice]
        {
            // The cast fails with InvalidCastException if an object of another type reached the
            // list.
            get { return (RT_Data_Brasseur_Air)List[aIndice]; }
        }


        public void Add(RT_Data_Brasseur_Air aEspaceTampon)
        {
            List.Add(aEspaceTampon);
        }
        #endregion
    }
}
