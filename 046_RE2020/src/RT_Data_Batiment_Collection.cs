namespace RE2020
{
    /// <summary>
    /// Classe permettant de collectionner les données de plusieurs batiments
    /// </summary>
    public class RT_Data_Batiment_Collection : RT_Data_Base_Collection
    {
        #region Constructeurs / Destructeurs

        /// <summary>
        /// Nothing to set up here; buildings are stored in the base collection's list.
        /// </summary>
        public RT_Data_Batiment_Collection() : base()
        {
        }

        ~RT_Data_Batiment_Collection()
        {
        }

        #endregion

        #region Accesseurs

        /// <summary>
        /// Accesseur en lecture
        /// </summary>
        /// <value>Renvoit le batiment [indice]</value>
        public RT_Data_Batiment this[int aIndice]
        {
            // The cast assumes every stored item is a building, which Add below enforces; an index
            // beyond Count throws.
            get { return (RT_Data_Batiment)this.List[aIndice]; }
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// Ajout d'un batiment à la collection
        /// </summary>
        /// <param name="aBatiment">Le batiment à ajouter</param>
        public void Add(RT_Data_Batiment aBatiment)
        {
            // Buildings keep the order of the Add calls, so indexer positions follow insertion
            // order.
            List.Add(aBatiment);	// on le positionne à la fin de la collection
        }

        #endregion
    } // class
} //namespace
