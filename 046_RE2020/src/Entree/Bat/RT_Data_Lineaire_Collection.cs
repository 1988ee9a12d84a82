using System.Collections.Generic;
using System.Runtime.InteropServices;
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Collection de Ponts thermiques Linéaires
    /// </summary>   
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Lineaire_Collection")]
    public class RT_Data_Lineaire_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Lineaire_Collection()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Lineaire_Collection()
        {

        }

        /// <summary>
        /// Retourne le pont thermique linéaire ayant l'indice aIndice
        /// </summary>
        public RT_Data_Lineaire this[int aIndice]
        {
            // The cast throws InvalidCastException if List holds an item of another type. Items
            // added through Add always pass it.
            get { return (RT_Data_Lineaire)List[aIndice]; }
        }

        /// <summary>
        /// Ajoute un pont thermique linéaire dans
        /// la collection.
        /// </summary>
        /// <param name="aLineaire"></param>
        public void Add(RT_Data_Lineaire aLineaire)
        {
            // Accepts only RT_Data_Lineaire, which keeps the indexer's cast valid. Duplicates are
            // not checked, so one bridge can be added twice.
            this.List.Add(aLineaire);
        }
    }
}
