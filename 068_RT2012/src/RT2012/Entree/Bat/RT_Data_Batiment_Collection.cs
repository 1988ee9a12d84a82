/*
 * Keeps buildings as RT_Data_Batiment entries in the inherited list, with a typed indexer and Add
 * visible to COM through the AutoDual interface.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Batiment_Collection")]
    public class RT_Data_Batiment_Collection : RT_Data_Base_Collection
    {

        #region Constructeur / Destructeur
        public RT_Data_Batiment_Collection()
            : base()
        {
        }
        ~RT_Data_Batiment_Collection()
        {
        }
        #endregion

        #region Méthodes publiques

        public RT_Data_Batiment this[int aIndice]
        {
            get { return (RT_Data_Batiment)List[aIndice]; }
        }


        /// <summary>
        /// Only an RT_Data_Batiment can be passed here, so items added this way keep the indexer's
        /// cast valid.
        /// </summary>
        public void Add(RT_Data_Batiment aBatiment)
        {
            List.Add(aBatiment);
        }

        #endregion
    }

}
