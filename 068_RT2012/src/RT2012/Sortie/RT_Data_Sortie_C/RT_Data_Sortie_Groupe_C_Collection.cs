using System.Collections.Generic;
using System.Runtime.InteropServices;
using RT2012.Extensions;

namespace RT2012.Sortie.RT_Data_Sortie_C
{
    /// <summary>
    /// Réalise la collection des <see cref="RT_Data_Sortie_Groupe_C"/>.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_C.RT_Data_Sortie_Groupe_C_Collection")]
    public class RT_Data_Sortie_Groupe_C_Collection: RT_Data_Base_Collection
    {
        /// <summary>
        /// Classe par défaut.
        /// </summary>
        public RT_Data_Sortie_Groupe_C_Collection()
        {
        }
        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Sortie_Groupe_C_Collection()
        { 
        }
        /// <summary>
        /// Accès indicé en lecture seule.
        /// </summary>
        public RT_Data_Sortie_Groupe_C this[int aIndice]
        {
            get
            {
                // The cast throws if the base list holds an element of another type.
                return (RT_Data_Sortie_Groupe_C)base.List[aIndice];
            }

        }

        /// <summary>
        /// Rajoute un item à la liste.
        /// </summary>
        /// <param name="aSortie">RT_Data_Sortie_Groupe_C.</param>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public void Add(RT_Data_Sortie_Groupe_C aSortie)
        {
            // Duplicates and null are appended as they are.
            List.Add(aSortie);
        }
    }
}
