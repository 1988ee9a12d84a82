/*
 * Keeps RT_Data_Ventilation_Naturelle_Hybride objects on top of RT_Data_Base_Collection through a
 * typed indexer and a typed Add. It has no Index-based lookups, no uniqueness check and no XML
 * reading or writing of its own.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace RE2020
{
    public class RT_Data_Ventilation_Naturelle_Hybride_Collection : RT_Data_Base_Collection
    {
        #region Constructeur/Destructeur

        /// <summary> 
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Ventilation_Naturelle_Hybride_Collection() : base()
        {
        }

        ~RT_Data_Ventilation_Naturelle_Hybride_Collection()
        {
        }
        #endregion

        #region Indexeur

        public RT_Data_Ventilation_Naturelle_Hybride this[int aIndice]
        {
            get
            {
                // aIndice is a list position, not an Index property.
                return (RT_Data_Ventilation_Naturelle_Hybride)this.List[aIndice];
            }
        }
        #endregion

        #region Méthodes génériques

        /// <summary>
        /// Ajoute un élément à la liste 
        /// </summary>
        /// <param name="aVentilation">Ventilation à ajouter à la liste</param>
        public void Add(RT_Data_Ventilation_Naturelle_Hybride aVentilation)
        {
            // Appends without any check.
            this.List.Add(aVentilation);
        }
        #endregion
    }
}
