using System;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Central production-storage with decentralised backup. It holds the central tank, the local
	/// backup tanks and the solar loops.
	/// </summary>
	public class RT_Data_PCAD : RT_Data_Objet_Base
	{
		/// <summary>
		/// Position de la génération en volume chauffé
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Position de la génération en volume chauffe", Value = "0")]
		public E_Position_Gen Pos_Gen { get; set; }

    /// <summary>
    /// Type de production-stockage centralisée à appoint décentralisé
    /// Ballon ECS à accumulation + PAC
		/// Centrale solaire collective (CESCAi)
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Type de production stockage centralisée à appoint décentralisé", Value = "0")]
		public E_Type_PCAD Type_PCAD { get; set; }

		[DataMember]
		[RentaRo_Group("Fonctionnement en chauffage")]
		[RentaRo_Property(Title = "Type de gestion de la température en chauffage", Value = "1")]
		public E_Type_Gestion_Chaud Type_Gestion_Chaud { get; set; }


		/// <summary>
		/// Température de machine
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Température de fonctionnement pour un fonctionnement à température constante", Value = "100",
			Unit = "°C", Min = "0", Max = "100")]
		public double Theta_Wm_Ch { get; set; }
		/// <summary>
		/// Boucle_Solaire_ProdCADs solaires
		/// </summary>
		public RT_Data_Boucle_Solaire_ProdCAD_Collection Boucle_Solaire_ProdCAD_Collection { get; set; }

    /// <summary>
    /// Ballons décentralisés
    /// </summary>
    public RT_Data_Ballon_Decentralise_Collection Ballon_Decentralise_Collection { get; set; }

    /// <summary>
    /// Ballon centralisé
    /// </summary>
    public RT_Data_Ballon_Centralise Ballon_Centralise { get; set; }


    #region Constructeur et destructeur
    public RT_Data_PCAD()
		{
      // Only the decentralised tank collection is always created.
      // Boucle_Solaire_ProdCAD_Collection stays null until it is assigned.
      Ballon_Decentralise_Collection = new RT_Data_Ballon_Decentralise_Collection();
			// This runs before any property is set, so Type_PCAD still holds its default value
			// here. Changing Type_PCAD later never creates or drops Ballon_Centralise.
			if (Type_PCAD == E_Type_PCAD.CESCAI)
			{
				Ballon_Centralise = new RT_Data_Ballon_Centralise();
      }
		}

		~RT_Data_PCAD()
		{
		}
		#endregion // Constructeur et destructeur
	}

	public class RT_Data_PCAD_Collection : RT_Data_Base_Collection
	{
		#region Constructeur et destructeur
		public RT_Data_PCAD_Collection()
		{
		}

		~RT_Data_PCAD_Collection()
		{
		}
		#endregion

		#region Méthodes publiques
		/// <summary>
		/// Accesseur en lecture sur la liste des Producteurs_Couple_Associe_Decentralises
		/// </summary>
		/// <param name="aIndice">Indice du Producteur_Couple_Associe_Decentralise à retourner</param>
		public RT_Data_PCAD this[int aIndice]
		{
			get
			{
				// Access by position only. This class defines no lookup by the elements' Index
				// property.
				return (RT_Data_PCAD)(List[aIndice]);
			}
		}

    /// <summary>
    /// ajoute l'objet passé en paramètre à la liste List (liste interne)
    /// </summary>
    /// <param name="aPCAD"></param>
    public void Add(RT_Data_PCAD aPCAD)
		{
			List.Add(aPCAD);
		}
		#endregion
	}
}
