namespace RE2020.Entree.Bat
{
	/// <summary>
	/// Classe spécifique de définition de la collection de batiments pour les calculs de la RT2012
	/// Cette classe permet notamment de retourner les données de la collection sous forme de 
	/// tableaux.
	/// </summary>
	/// 
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Batiment_Collection")]
    public class RT_Data_Batiment_Collection : RT_Data_Base_Collection
	{		

		#region Méthodes
		/// <summary>
		/// Constructeur de la classe
		/// </summary>
		public RT_Data_Batiment_Collection() 
		{
		}
		
		/// <summary>
		/// Destructeur de la classe
		/// </summary>
		~RT_Data_Batiment_Collection() 
		{
		}
		
		/// <summary>
		/// Assesseur du composant à l'indice donné
		/// </summary>
		public RT_Data_Batiment this[int aIndice] 
		{
			// Items added through Add are always RT_Data_Batiment, so the cast holds for them. Any
			// other type stored in the list makes the explicit cast throw.
			get {return ((RT_Data_Batiment)List[aIndice]);}
		} //Assesseur du composant à l'indice donné en paramètre
		

		/// <summary>
		/// Méthode permettant d'ajouter un composant à la collection
		/// </summary>
		public void Add(RT_Data_Batiment aBatiment) 
		{
			// The typed parameter is the only thing that keeps the list homogeneous for the
			// indexer cast.
			List.Add((object)aBatiment);
		}
		#endregion
	} //Classe RT_Data_Batiment_Collection
} //Namespace RE2020.Entree.Bat
