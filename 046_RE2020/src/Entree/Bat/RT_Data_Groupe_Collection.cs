using System.Collections.Generic;
using System.Runtime.InteropServices;
using RentaRo;
using System.Xml.Serialization;
using RE2020.Entree.Gen;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Collection de groupes
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Groupe_Collection")]
    public class RT_Data_Groupe_Collection: RT_Data_Base_Collection
    {

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Groupe_Collection()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Groupe_Collection()
        {
        }

        /// <summary>
        /// Retourne le groupe ayant l'indice aIndice
        /// </summary>
        public RT_Data_Groupe this[int aIndice]
        {
            // The cast throws InvalidCastException if List holds an item of another type. Items
            // added through Add always pass it.
            get { return (RT_Data_Groupe)List[aIndice]; }
        }

        /// <summary>
        /// Ajoute un Groupe dans
        /// la collection.
        /// </summary>
        /// <param name="aGroupe"></param>
        public void Add(RT_Data_Groupe aGroupe)
        {
            // Accepts only RT_Data_Groupe, which keeps the indexer's cast valid. Duplicates are
            // not checked here, so the same group can be added twice.
            this.List.Add(aGroupe);
        }
    }
}
