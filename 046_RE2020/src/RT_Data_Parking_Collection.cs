namespace RE2020
{
   /// <summary>
   /// Classe de données pour la collection des Parkings
   /// </summary>
   public class RT_Data_Parking_Collection : RT_Data_Base_Collection
   {
      #region Constructor & Destructor			
      /// <summary>
      /// Constructeur de la collection de Parkings
      /// </summary>
      public RT_Data_Parking_Collection() : base()
      { }
      /// <summary>
      /// Destructeur de la collection de Parkings
      /// </summary>
      ~RT_Data_Parking_Collection() 
      { }
      #endregion Constructor & Destructor			

      /// <summary>
      /// Indexeur sur un Parking (via RT_Data_Parking)
      /// </summary>
      public RT_Data_Parking this[int aIndice]
      {
         get
         {
            // The cast assumes every stored item is an RT_Data_Parking. Add accepts only that
            // type, but an item of another type placed in List by other means makes this getter
            // throw InvalidCastException. The indexer is read-only.
            return (RT_Data_Parking)this.List[aIndice];
         }
      }
      #region Method

      /// <summary>
      /// Ajoute un Parking
      /// </summary>
      public void Add(RT_Data_Parking aParking)
      { this.List.Add(aParking); }
      #endregion Method

   }
}
