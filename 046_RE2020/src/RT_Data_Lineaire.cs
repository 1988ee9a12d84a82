/*
 * Describes one linear thermal bridge of a group: its length, linear transmission coefficient,
 * orientation, solar factors, an optional buffer-space index and its own set of masks. Orientation
 * angles are snapped to multiples of 5 degrees on both write and read. RT_Data_Lineaire_Collection
 * is the typed list that RT_Data_Groupe uses for its thermal bridges.
 */
using System;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020
{
	[DataContract]
	[KnownType(typeof(RT_Data_Lineaire))]
	[XmlRoot("Lineaire")]
	public class RT_Data_Lineaire : RT_Data_Objet_Base
	{
		/// <summary>
		/// Backing fields for Alpha and Beta; being protected, derived classes can write them
		/// directly without the 5-degree rounding.
		/// </summary>
		protected double m_Alpha;
		protected double m_Beta;
		private Data_Masque_Collection m_Masque_Collection;

		#region RentaRo_Property

		[GARTARADecoration.RentaRo_Group("Répartition")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Type de répartition des ponts thermiques", Value = "0")]
		public E_Simplifiee_Detaillee Is_Detail_Calcul { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
		public double Alpha
		{
			// Math.Round uses banker's rounding by default: 12 gives 2.4, so 10; 12.5 gives 2.5,
			// so 10; 17.5 gives 3.5, so 20. There is no clamping, so 365 stays 365. Rounding again
			// in the getter leaves an already snapped value unchanged.
			get { return Math.Round(m_Alpha / 5) * 5; }
			set { m_Alpha = Math.Round(value / 5) * 5; }
		}

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale, 180° : horizontal vers le bas)", Unit = "°", Value = "0", Min = "0", Max = "180")]
		public double Beta
		{
			get { return Math.Round(m_Beta / 5) * 5; }
			set { m_Beta = Math.Round(value / 5) * 5; }
		}

		[GARTARADecoration.RentaRo_Group("Dimension")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Longueur du pont thermique", Unit = "m", Value = "0", Min = "0")]
		public double Ll { get; set; }

		[GARTARADecoration.RentaRo_Group("Paramètres thermiques")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Coefficient de transmission thermique thermique", Unit = "W/mK", Value = "0", Min = "0")]
		public double Psil { get; set; }

		[GARTARADecoration.RentaRo_Group("Paramètre solaire")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Facteur solaire du pont thermiquepour le calcul Th-B et Th-C", Value = "0", Min = "0", Max = "1")]
		public double Sf_cl { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Facteur solaire du pont thermique pour le calcul Th-D", Value = "0", Min = "0", Max = "1")]
		public double Sf_el { get; set; }

		/// <summary>
		/// Id_Et and Masque_Collection have no DataMember, so only XmlSerializer carries them, not
		/// the contract serializer.
		/// </summary>
		[GARTARADecoration.RentaRo_Group("Espace tampon")]
		[GARTARADecoration.RentaRo_Link(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon")] // pointe sur la collection Espace_tampon_Collection
		public int Id_Et { get; set; }

		public Data_Masque_Collection Masque_Collection { get; set; }

		#endregion RentaRo_Property

		#region Constructeurs

		public RT_Data_Lineaire()
		{
			Masque_Collection = new Data_Masque_Collection();
		}
		~RT_Data_Lineaire()
		{
			Masque_Collection = null;
		}

		#endregion Constructeurs
	}

	public class RT_Data_Lineaire_Collection : RT_Data_Base_Collection
	{
		public RT_Data_Lineaire_Collection()
		{
		}
		~RT_Data_Lineaire_Collection()
		{
		}
		public RT_Data_Lineaire this[int aIndice] { get { return (RT_Data_Lineaire)List[aIndice]; } }
		public void Add(RT_Data_Lineaire aLineaire)
		{
			List.Add(aLineaire);
		}
	}
}
