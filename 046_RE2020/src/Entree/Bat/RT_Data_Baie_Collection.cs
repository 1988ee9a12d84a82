namespace RE2020.Entree.Bat
{
	/// <summary>
	/// Classe spécifique de définition de la collection de baies pour les calculs de la RT2012
	/// Cette classe permet notamment de retourner les données de la collection sous forme de 
	/// tableaux.
	/// </summary>
	/// 
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Baie_Collection")]
    public class RT_Data_Baie_Collection : RT_Data_Base_Collection
	{		

		#region Méthodes
		/// <summary>
		/// Constructeur de la classe
		/// </summary>
		public RT_Data_Baie_Collection() 
		{
		}

		
		/// <summary>
		/// Destructeur de la classe
		/// </summary>
		~RT_Data_Baie_Collection() 
		{
		}

		/// <summary>
		/// Assesseur du composant à l'indice donné
		/// </summary>
		public RT_Data_Baie this[int aIndice] 
		{
			// Items added through Add are always RT_Data_Baie, so the cast holds for them. An
			// element of any other type makes the explicit cast throw InvalidCastException.
			get {return ((RT_Data_Baie)List[aIndice]);}
		} //Assesseur du composant à l'indice donné en paramètre
		

		/// <summary>
		/// Méthode permettant d'ajouter un composant à la collection
		/// </summary>
		public void Add(RT_Data_Baie aBaie) 
		{
			// The typed parameter keeps anything but an RT_Data_Baie out of the list through this
			// path, which the indexer cast relies on.
			List.Add((object)aBaie);
		} //Précedure Add
		#endregion
	} //Classe RT_Data_Baie_Collection
} //Namespace RE2020.Entree.Bat
