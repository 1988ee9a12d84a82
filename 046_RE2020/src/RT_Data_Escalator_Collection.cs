namespace RE2020
{
    /// <summary>
    /// Classe permettant de collectionner les données de plusieurs escalators
    /// </summary>
    public class RT_Data_Escalator_Collection : RT_Data_Base_Collection
    {
        #region Constructeurs / Destructeurs

        /// <summary>
        /// Nothing to set up here; escalators are stored in the base collection's list.
        /// </summary>
        public RT_Data_Escalator_Collection() : base()
        {
        }

        ~RT_Data_Escalator_Collection()
        {
        }

        #endregion


        #region Accesseurs

        /// <summary>
        /// Accesseur en lecture
        /// </summary>
        /// <value>Renvoit le escalator [indice]</value>
        public RT_Data_Escalator this[int aIndice]
        {
            // The cast assumes every stored item is an escalator, which Add below enforces; an
            // index beyond Count throws.
            get { return (RT_Data_Escalator)this.List[aIndice]; }
        }

        #endregion

        /// <summary>
        /// Ajout d'un escalator à la collection
        /// </summary>
        /// <param name="aEscalator">Le escalator à ajouter</param>
        public void Add(RT_Data_Escalator aEscalator)
        {
            // Escalators keep the order of the Add calls, so indexer positions follow insertion
            // order.
            List.Add(aEscalator);	// on le positionne à la fin de la collection
        }

    }
} //namespace
