using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RT2012.Sortie.RT_Data_Sortie_Gen
{
    /// <summary>
    /// Réalise la collection des RT_Data_Sortie_Production_Stockage.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_Gen.RT_Data_Sortie_Production_Stockage_Collection")]
    public class RT_Data_Sortie_Production_Stockage_Collection: RT_Data_Base_Collection
    {
        
        
        /// <summary>
        /// Classe par défaut.
        /// </summary>
        public RT_Data_Sortie_Production_Stockage_Collection()
        {

        }
        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Sortie_Production_Stockage_Collection()
        { 
        }
        /// <summary>
        /// Accès indicé en lecture seule.
        /// </summary>
        public RT_Data_Sortie_Production_Stockage this[int aIndice]
        {
            get
            {
                // The cast throws if the base list holds an element of another type.
                return (RT_Data_Sortie_Production_Stockage)base.List[aIndice];
            }

        }

        /// <summary>
        /// Rajoute un item à la liste.
        /// </summary>
        /// <param name="aSortie">Générateur.</param>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public void Add(RT_Data_Sortie_Production_Stockage aSortie)
        {
            // Duplicates and null are appended as they are.
            List.Add(aSortie);
        }
    }
}
