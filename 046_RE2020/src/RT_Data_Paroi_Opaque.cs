/*
 * Describes one opaque wall of a group and the collection that stores such walls. A wall has an
 * area, a U value, an orientation, solar factors, roof planting with its season hours, a
 * buffer-space link and masks. The collection stores items through the IRT_Data_Paroi_Opaque
 * interface and finds them by each item's Index property rather than by position. It writes its
 * own XML, where every child element must be named Paroi_Opaque, the XmlRoot of
 * RT_Data_Paroi_Opaque and the name GetCollectionTypes reports.
 */
using System.Xml;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using System.Collections.Generic;
using System;

namespace RE2020
{
	[DataContract]
	[KnownType(typeof(RT_Data_Paroi_Opaque))]
	[XmlRoot("Paroi_Opaque")]
	public class RT_Data_Paroi_Opaque : RT_Data_Objet_Base, IRT_Data_Paroi_Opaque
	{
		protected double m_Alpha;
		protected double m_Beta;

		#region RentaRo_Property

		public RT_Data_Paroi_Opaque()
		{
			Masque_Collection = new Data_Masque_Collection();
		}
		~RT_Data_Paroi_Opaque()
		{
			Masque_Collection = null;
		}

		[GARTARADecoration.RentaRo_Group("Orientation")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
		public double Alpha
		{
			// Same 5-degree snapping as for thermal bridges. 93 is stored as 95 because 18.6
			// rounds to 19. 92.5 is stored as 90 because 18.5 rounds to the even 18. Nothing
			// clamps the value to 0..360.
			get { return Math.Round(m_Alpha / 5) * 5; }
			set { m_Alpha = Math.Round(value / 5) * 5; }
		}

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale, 180° : horizontale vers le bas)", Unit = "°", Value = "0", Min = "0", Max = "180")]
		public double Beta
		{
			get { return Math.Round(m_Beta / 5) * 5; }
			set { m_Beta = Math.Round(value / 5) * 5; }
		}

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Surface de la paroi", Unit = "m²", Value = "0", Min = "0")]
		public double Ak { get; set; }

		[GARTARADecoration.RentaRo_Group("Type de paroi")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Type de paroi, 1 : paroi verticale, 2 : paroi horizontale flux ascendant, 3 : paroi horizontale flux descendant", Value = "1")]
		public E_Type_Paroi_Inclk Type_Paroi_Inclk { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Coefficient de transmission thermique de la paroi opaque pour l'inclinaison definie ci-dessus", Unit = "W/m²K", Value = "0", Min = "0")]
		public double Uk { get; set; }

		[GARTARADecoration.RentaRo_Group("Facteurs solaires")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Facteur solaire de la paroi opaque non végétalisée pour le calcul Th-B et Th-C", Value = "0", Min = "0", Max = "1")]
		public double Sf_ck { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Facteur solaire de la paroi opaque non végétalisée pour le calcul Th-D", Value = "0", Min = "0", Max = "1")]
		public double Sf_ek { get; set; }

		[GARTARADecoration.RentaRo_Group("Prise en compte de la vegetalisation")]
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Paroi végétalisée ?", Value = "0")]
		public RT_Oui_Non Is_Vegetalise { get; set; }

		/// <summary>
		/// Hours are counted within a simulated year of 0..8760, with 8760 = 365 × 24; the setters
		/// enforce neither the range nor that the start precedes the end.
		/// </summary>
		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère une toiture végétalisée couverte de végétation (début de saison végétative)", Unit = "h", Value = "0", Min = "0", Max = "8760")]
		public int T_Simul_Deb_V { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère une toiture végétalisée sans végétation (fin de saison végétative)", Unit = "h", Value = "0", Min = "0", Max = "8760")]
		public int T_Simul_Fin_V { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Facteur solaire de la paroi opaque végétalisée pour le calcul Th-B et Th-C", Value = "0", Min = "0", Max = "1")]
		public double Sfc_Vk { get; set; }

		[DataMember]
		[GARTARADecoration.RentaRo_Property(Title = "Facteur solaire de la paroi opaque végétalisée pour le calcul Th-D", Value = "0", Min = "0", Max = "1")]
		public double Sfe_Vk { get; set; }

		[GARTARADecoration.RentaRo_Group("Espace tampon")]
		[GARTARADecoration.RentaRo_Link(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon")] // pointe sur la collection Espace_tampon_Collection
		public int Id_Et { get; set; }

		public Data_Masque_Collection Masque_Collection { get; set; }

		#endregion RentaRo_Property
	}

	#region Collections
	public class RT_Data_Paroi_opaque_Collection : RT_Data_Base_Collection, IXmlSerializable, GARTARADecoration.IRentaRo_Collection
	{
		#region Constructeurs
		public RT_Data_Paroi_opaque_Collection()
		{
		}
		~RT_Data_Paroi_opaque_Collection()
		{
		}
		#endregion Constructeurs
		/// <summary>
		/// The typed indexer and Add are internal, so code outside this assembly cannot use them.
		/// </summary>
		internal IRT_Data_Paroi_Opaque this[int aIndice] { get { return (IRT_Data_Paroi_Opaque)List[aIndice]; } }
		internal void Add(IRT_Data_Paroi_Opaque aParoiOpaque)
		{
			List.Add(aParoiOpaque);
		}
		/// <summary>
		/// Removes the first item whose Index property equals aIndex, which need not be its
		/// position; returning right after the removal keeps the loop from advancing over a changed
		/// list. If no item matches, IndexOutOfRangeException is thrown.
		/// </summary>
		public override void RemoveElementAtIndex(int aIndex)
		{
			foreach (IRT_Data_Paroi_Opaque aItem in this)
			{
				if (aItem.Index == aIndex)
				{
					List.Remove(aItem);
					return;
				}
			}
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
		}
		/// <summary>
		/// Maps an item's Index to its position. With items whose Index values are 3 and 7,
		/// GetIdAtIndex(7) returns 1. An unknown index raises InputDataException, not the exception
		/// used for removal.
		/// </summary>
		public override int GetIdAtIndex(int aIndex)
		{
			for (int i = 0; i < Count; i++)
			{
				if (((IRT_Data_Paroi_Opaque)List[i]).Index == aIndex)
				{
					return i;
				}
			}
			throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
		}
		#region IXmlSerializable Membres

		public System.Xml.Schema.XmlSchema GetSchema()
		{
			return null;
		}

		public void ReadXml(XmlReader reader)
		{
			reader.MoveToContent();
			// The empty check must come before ReadStartElement: an empty wrapper such as
			// <Paroi_opaque_Collection/> has no end tag, so ReadEndElement would fail on it.
			bool vIsEmpty = reader.IsEmptyElement;
			reader.ReadStartElement();
			if (vIsEmpty)
				return;
			// Each Deserialize call consumes one whole child element and leaves the reader on the
			// next node. The loop stops at the first non-element node, expected to be the
			// wrapper's end tag. Any child not named Paroi_Opaque stops reading with
			// InputDataException.
			while (reader.NodeType == XmlNodeType.Element)
			{
				Type vType = null;

				if (reader.Name == "Paroi_Opaque")
					vType = typeof(RT_Data_Paroi_Opaque);
				if (vType == null)
				{
					throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
				}
				else
				{
					XmlSerializer vValueSerializer = new XmlSerializer(vType);
					IRT_Data_Paroi_Opaque vItem = (IRT_Data_Paroi_Opaque)vValueSerializer.Deserialize(reader);
					Add(vItem);
				}
			}
			reader.ReadEndElement();
		}

		/// <summary>
		/// Writes only the children, each with a serializer for its runtime type. The surrounding
		/// element is written by the caller, as IXmlSerializable requires, mirroring ReadXml, which
		/// consumes that element.
		/// </summary>
		public void WriteXml(XmlWriter writer)
		{
			foreach (IRT_Data_Paroi_Opaque item in this)
			{
				XmlSerializer vSerializer;
				vSerializer = new XmlSerializer(item.GetType());
				vSerializer.Serialize(writer, item);
			}
		}

		/// <summary>
		/// This single pair must stay in step with the element name tested in ReadXml.
		/// </summary>
		public Dictionary<Type, string> GetCollectionTypes()
		{
			return new Dictionary<Type, string>()
			{
				{ typeof(RT_Data_Paroi_Opaque), "Paroi_Opaque" }
			};
		}

		#endregion
	}
	#endregion Collections
}
