using System.Collections.Generic;
using RE2020;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Ven
{
    /// <summary>
    /// Liste des puits hydrauliques
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Ven.RT_Data_Puits_Hydrauliques_Collection")]
    public class RT_Data_Puits_Hydraulique_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Constructeur de la classe.
        /// </summary>
        public RT_Data_Puits_Hydraulique_Collection()
        {
        }

        /// <summary>
        /// Destructeur de la classe.
        /// </summary>
        ~RT_Data_Puits_Hydraulique_Collection()
        {
        }


        /// <summary>
        /// Retourne l'item RT_Data_Puits_Hydraulique de la collection dont l'indice est passé en paramètre
        /// </summary>
        /// <param name="aIndice">Indice dans la collection de l'item à retourner</param>
        public RT_Data_Puits_Hydraulique this[int aIndice]
        {
            get
            {
                // The cast holds only while every entry in List is this type; an entry of another
                // type, added by a route other than Add, makes this throw.
                return (RT_Data_Puits_Hydraulique)List[aIndice];
            }
        }

        /// <summary>
        /// Ajoute un puits hydraulique à la collection 
        /// </summary>
        /// <param name="aPuitsHydraulique">Item de type RT_Data_Puits_Hydraulique à ajouter à la collection</param>
        public void Add(RT_Data_Puits_Hydraulique aPuitsHydraulique)
        {
            // Taking only this type keeps the indexer's cast valid. Null is not rejected here, and
            // the indexer then returns null.
            List.Add(aPuitsHydraulique);
        }
    }
}
