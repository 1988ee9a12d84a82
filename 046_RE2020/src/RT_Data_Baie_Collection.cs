namespace RE2020
{
    /// <summary>
    /// Classe permettant de stocker une collection de données de baies
    /// </summary>
    public class RT_Data_Baie_Collection : RT_Data_Base_Collection
    {
        #region Constructeurs / Destructeurs

        /// <summary>
        /// Nothing to set up here; items are stored in the base collection's list.
        /// </summary>
        public RT_Data_Baie_Collection() : base()
        {
        }

        ~RT_Data_Baie_Collection()
        {
        }

        #endregion

        #region Accesseurs

        /// <summary>
        /// Accesseur en lecture
        /// </summary>
        /// <value>Renvoit la baie [indice]</value>
        public RT_Data_Baie this[int aIndice]
        {
            // The cast assumes every stored item is a baie, which Add below enforces; an index
            // beyond Count throws.
            get { return (RT_Data_Baie)this.List[aIndice]; }
        }

        #endregion
        #region Méthodes

        /// <summary>
        /// Ajout d'une baie à la collection
        /// </summary>
        /// <param name="aBaie">La baie à ajouter</param>
        public void Add(RT_Data_Baie aBaie)
        {
            // Items keep the order of the Add calls, so indexer positions follow insertion order.
            this.List.Add(aBaie);	// on le positionne à la fin de la collection
        }
        #endregion
    } // class
} //namespace
