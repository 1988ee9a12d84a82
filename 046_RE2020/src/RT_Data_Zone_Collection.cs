namespace RE2020
{
    /// <summary>
    /// Classe de données des zones
    /// </summary>
    public class RT_Data_Zone_Collection : RT_Data_Base_Collection
    {
        #region Constructor & Destructor			
        /// <summary>
        /// Constructeur des zones
        /// </summary>
        public RT_Data_Zone_Collection()
        { }
        /// <summary>
        /// Destructeur des zones
        /// </summary>
        ~RT_Data_Zone_Collection()
        { }
        #endregion Constructor & Destructor			

        /// <summary>
        /// Indexation sur la zone via RT_Data_Zone
        /// </summary>
        public RT_Data_Zone this[int aIndice]
        {
            get
            {
                // The cast assumes every stored item is an RT_Data_Zone. Add accepts only that
                // type, but an item of another type placed in List by other means makes this
                // getter throw InvalidCastException. The indexer is read-only.
                return (RT_Data_Zone)this.List[aIndice];
            }
        }
        #region Method
        /// <summary>
        /// Ajoute une zone
        /// </summary>
        public void Add(RT_Data_Zone aZone)
        { this.List.Add(aZone); }
        #endregion Method

    }
}
