namespace RE2020
{
	/// <summary>
	/// Classe non sérialisée contenant les informations complémentaires d'un générateur
	/// de type pompe à chaleur Pelvilin nécessaires relatives au postraitement RE2020
	/// </summary>
	public class RT_Data_PostTraitement_Pelvilin : RT_Data_PostTraitement_Base
	{
		/// <summary>
		/// Index de la donnée
		/// </summary>
		private int _index;

		/// <summary>
		/// Nom de la donnée
		/// </summary>
		private string _name;

		/// <summary>
		/// Le modèle de la pompe à chaleur Pelvilin
		/// </summary>
		private E_Valeur_Modele_Pelvilin _modelePelvilin;

		/// <summary>
		/// Régime d'eau glacée de la pompe à chaleur
		/// </summary>
		private E_Valeur_Regime_Eau_Glacee_Pelvilin _regimeEauGlacee;

		/// <summary>
		/// Index de la donnée
		/// </summary>
		[GARTARADecoration.RentaRo_Group("Aquarévia")]
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Index")]
		public override int Index
		{
			// Stored as given, with no range check. Overriding Index lets code holding the base
			// type see this value.
			get { return _index; }
			set { _index = value; }
		}

		/// <summary>
		/// Nom de la donnée
		/// </summary>
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Nom")]
		public override string Name
		{
			// Stored as given. Overriding Name lets code holding the base type see it, and null is
			// kept as null.
			get { return _name; }
			set { _name = value; }
		}

		/// <summary>
		/// Le modèle de la pompe à chaleur Pelvilin
		/// </summary>
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Modele de la pompe à chaleur", Value = "1")]
		public E_Valeur_Modele_Pelvilin Modele
		{
			// Any enum value, defined or not, is stored without validation.
			get { return _modelePelvilin; }
			set { _modelePelvilin = value; }
		}

		/// <summary>
		/// Régime d'eau glacée de la pompe à chaleur
		/// </summary>
		[System.Runtime.Serialization.DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Régime d'eau glacée de la pompe à chaleur", Value = "1")]
		public E_Valeur_Regime_Eau_Glacee_Pelvilin Regime_Eau_Glacee
		{
			// Stored without validation, like Modele. The value is independent of the chosen
			// model.
			get { return _regimeEauGlacee; }
			set { _regimeEauGlacee = value; }
		}



        /// <summary>
        /// Identifiant du génerateur
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Indice du génerateur associé")]
        [GARTARADecoration.RentaRo_Link(Title = "Indice du génerateur associé", Link = "projet/generation/generateur")]
        public int Id_Generateur
        { get; set; }

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_PostTraitement_Pelvilin()
        {
            
        }


        /// <summary>
        /// destructeur
        /// </summary>
        ~RT_Data_PostTraitement_Pelvilin()
        {
        }
    }
}
