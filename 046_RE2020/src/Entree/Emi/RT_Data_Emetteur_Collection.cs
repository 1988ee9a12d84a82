/*
 * Stores RT_Data_Emetteur objects in the base collection's List. Add appends with no duplicate or
 * null check, and the indexer casts each entry back to the emitter type.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Emi
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Emi.RT_Data_Emetteur_Collection")]
    public class RT_Data_Emetteur_Collection : RT_Data_Base_Collection
    {
        #region Constructeur, destructeur
        public RT_Data_Emetteur_Collection()
            : base()
        {
        }

        ~RT_Data_Emetteur_Collection()
        {
        }
        #endregion

        #region Accesseurs - Mutateurs
        /// <summary>
        /// Hides the base indexer and is read-only; the cast fails if that position holds another
        /// type.
        /// </summary>
        public new RT_Data_Emetteur this[int aIndice]
        {
            get { return (RT_Data_Emetteur)List[aIndice]; }
        }
        #endregion

        /// <summary>
        /// Ajoute un émetteur dans la liste
        /// </summary>
        public void Add(RT_Data_Emetteur aEmetteur)
        {
            List.Add(aEmetteur);
        }

    }
}
