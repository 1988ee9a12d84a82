using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RT2012.Sortie.RT_Data_Sortie_Gen
{
    /// <summary>
    /// Réalise la collection des <see cref="RT_Data_Sortie_Generateur"/>.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Generateur_Collection")]
    public class RT_Data_Sortie_Generateur_Collection: RT_Data_Base_Collection
    {
        
        
        /// <summary>
        /// Classe par défaut.
        /// </summary>
        public RT_Data_Sortie_Generateur_Collection()
        {

        }
        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Sortie_Generateur_Collection()
        { 
        }
        /// <summary>
        /// Accès indicé en lecture seule.
        /// </summary>
        public RT_Data_Sortie_Generateur this[int aIndice]
        {
            // Throws ArgumentOutOfRangeException when the index is out of range, and
            // InvalidCastException if an element of another type was added through the base list.
            get
            {
                return (RT_Data_Sortie_Generateur)base.List[aIndice];
            }

        }

        /// <summary>
        /// Rajoute un item à la liste.
        /// </summary>
        /// <param name="aSortie">Générateur.</param>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public void Add(RT_Data_Sortie_Generateur aSortie)
        {
            // No check is made for null or duplicate entries.
            List.Add(aSortie);
        }


        /// <summary>
        /// Handler appelé juste avant l'insertion d'un élément dans la collection.
        /// </summary>
        /// <param name="index"></param>
        /// <param name="value"></param>
        protected override void OnInsert(int index, Object value)
        {

        }
    }
}
