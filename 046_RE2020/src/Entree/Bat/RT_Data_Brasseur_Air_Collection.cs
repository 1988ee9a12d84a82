namespace RE2020.Entree.Bat
{
	/// <summary>
	/// Classe spécifique de définition de la collection de brasseurs d'air
	/// pour les calculs de la RT2012
	/// Cette classe permet notamment de retourner les données de la collection
	/// sous forme de tableaux.
	/// </summary>
	///
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Brasseur_Air_Collection")]
    public class RT_Data_Brasseur_Air_Collection : RT_Data_Base_Collection
	{
		#region Méthodes
		/// <summary>
		/// Constructeur de la classe
		/// </summary>
		public RT_Data_Brasseur_Air_Collection()
		{
		}
		
		/// <summary>
		/// Destructeur de la classe
		/// </summary>
		~RT_Data_Brasseur_Air_Collection()
		{
		}

        /// <summary>
        /// Assesseur du composant à l'indice donné
        /// </summary>
        public RT_Data_Brasseur_Air this[int aIndice]
        {
            // Items added through Add are always RT_Data_Brasseur_Air, so the cast holds for them.
            // An element of any other type makes the explicit cast throw InvalidCastException.
            get { return ((RT_Data_Brasseur_Air)List[aIndice]); }
        } //Assesseur du composant à l'indice donné en paramètre
        
		/// <summary>
		/// Méthode permettant d'ajouter un composant à la collection
		/// </summary>
		public void Add(RT_Data_Brasseur_Air aEspaceTampon) 
		{
			// The typed parameter keeps the list homogeneous for the indexer cast.
			List.Add((object)aEspaceTampon);
		} //Précedure Add
		#endregion
	} //Classe RT_Data_Brasseur_Air_Collection
} //Namespace RE2020.Entree.Bat
