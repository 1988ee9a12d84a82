using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe permettant de collectionner les données de brasseurs d'air
    /// </summary>
    public class RT_Data_Brasseur_Air_Collection : RT_Data_Base_Collection
    {
        #region Constructeurs / Destructeurs

        public RT_Data_Brasseur_Air_Collection() : base()
        {
        }

        ~RT_Data_Brasseur_Air_Collection()
        {
        }

        #endregion

        #region Accesseurs

        /// <summary>
        /// Accesseur en lecture
        /// </summary>
        /// <value>Renvoit le brasseur [indice]</value>
        public RT_Data_Brasseur_Air this[int aIndice]
        {
            // The cast assumes every stored item is an air fan, which Add below enforces; an index
            // beyond Count throws.
            get { return (RT_Data_Brasseur_Air)this.List[aIndice]; }
        }
        #endregion

        #region Méthodes
        /// <summary>
        /// Ajout d'un brasseur à la collection
        /// </summary>
        /// <param name="aEspaceTampon">Le brasseur à ajouter</param>
        public void Add(RT_Data_Brasseur_Air aEspaceTampon)
        {
            // Appends at the end, so indexer positions follow the order of the Add calls.
            this.List.Add(aEspaceTampon); // on le positionne à la fin de la collection
        }
        #endregion
    } // class
} //namespace
