/*
 * Defines the production-storage tank record and a collection that stores, looks up and serializes
 * such records. The record adds two priority indices and two source lists to the shared tank data,
 * one list for the base and one for the backup, both created on construction. It also re-declares
 * the generator-function field with its own attributes. The collection reaches items by list
 * position through the indexer, or by their Index property through RemoveElementAtIndex,
 * GetElementAtIndex and GetIdAtIndex. ReadXml and WriteXml turn the list into child elements whose
 * names select the concrete type.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
	/// <summary>
	/// Production_Stockage is the element name that ReadXml maps straight to this type.
	/// </summary>
	[DataContract]
	[KnownType(typeof(RT_Data_Production_Stockage))]
	[XmlRoot("Production_Stockage")]
	public class RT_Data_Production_Stockage : RT_Data_Ballon_Base ,IRT_Data_Production_Stockage
	{
		#region Constructeur et destructeur
    public RT_Data_Production_Stockage()
		{
      // Both source lists are created here, so a new instance, including one built by
      // XmlSerializer through this constructor, never holds them as null.
      Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
      Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
    }

		~RT_Data_Production_Stockage()
		{
		}
    #endregion  Constructeur et destructeur
    
    /// <summary>
    /// Overrides the base's virtual auto-property only to carry its own attributes, which give a
    /// default of 1 where the base declares 3.
    /// </summary>
    [DataMember]
    [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
    public override RT_Id_FouGen_Mode1 Id_Fou_Sto { get; set; }


		#region Interface IRT_Data_Ballon_Base
		/// <summary>
		/// Both priority indices have a declared minimum and default of 1.
		/// </summary>
		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
		public int Idpriorite_Ecs { get; set; }

		[DataMember]
		[RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
		public int Idpriorite_Ch { get; set; }

    /// <summary>
    /// Liste internes des liste de sources ballon
    /// </summary>
    public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; set; }
    public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }
	
	#endregion

	}

	public class RT_Data_Production_Stockage_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
	{
		#region Constructeur et destructeur
		public RT_Data_Production_Stockage_Collection()
		{
		}
		#endregion

		#region Méthodes publiques
		/// <summary>
		/// Accesseur en lecture sur la liste des Production_Stockages
		/// </summary>
		/// <param name="aIndice">Indice de la Production_Stockage à retourner</param>
		public IRT_Data_Production_Stockage this[int aIndice]
		{
			get
			{
				// aIndice is a list position, not the Index property; GetIdAtIndex converts
				// between the two.
				return(IRT_Data_Production_Stockage)(List[aIndice]);
			}
		}

		/// <summary>
		/// ajoute l'objet passé en paramètre à la liste List (liste interne)
		/// </summary>
		/// <param name="aProductionStockage"></param>
		public void Add(IRT_Data_Production_Stockage aProductionStockage)
		{
			List.Add(aProductionStockage);
		}
		#endregion

		#region Méthodes héritées de RT_Data_Base_Collection
		/// <summary>
		/// Retire l'objet du type "générique" ayant l'index spécifié de la collection.
		/// </summary>
		/// <param name="aIndex"></param>
		public override void RemoveElementAtIndex(int aIndex)
		{
			// Searches by Index and removes only the first match, returning at once so the
			// enumeration is not continued after the list changes; with no match it throws
			// IndexOutOfRangeException.
			foreach (IRT_Data_Production_Stockage curData in this)
			{
				if (curData.Index == aIndex)
				{
					List.Remove(curData);
					return;
				}
			}
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}
		/// <summary>
		/// retourne l'objet du type "générique" ayant l'index spécifié
		/// </summary>
		/// <param name="aIndex"></param>
		public IRT_Data_Production_Stockage GetElementAtIndex(int aIndex)
		{
			// Same search by Index, returning the first matching item or throwing
			// IndexOutOfRangeException.
			foreach (IRT_Data_Production_Stockage curData in this)
			{
				if (curData.Index == aIndex)
					return curData;
			}
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}
		public override int GetIdAtIndex(int aIndex)
		{
			// Converts an Index value to a list position: with items whose Index values are 2, 4
			// and 9, GetIdAtIndex(9) returns 2. A missing Index raises InputDataException, unlike
			// the two lookups above.
			for (int i = 0; i < this.Count; i++)
			{
				if (((IRT_Data_Production_Stockage)List[i]).Index == aIndex)
					return i;
			}
			throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}
		#endregion

		#region Implémentation de l'interface ixmlserialized
		public System.Xml.Schema.XmlSchema GetSchema()
		{
			return (null);
		}
		public void ReadXml(System.Xml.XmlReader reader)
		{
			reader.MoveToContent();
			bool curIsEmpty = reader.IsEmptyElement;
			// The empty flag has to be read before this call consumes the start tag; an empty
			// element has no end tag, so the method returns without calling ReadEndElement.
			reader.ReadStartElement();
			if (curIsEmpty)
				return;
			while (reader.NodeType == System.Xml.XmlNodeType.Element)
			{
				System.Type curNewType = null;
				// The built-in name maps directly; any other name is resolved by the extension
				// manager, and a null result is reported as an input error naming the element.
				if (reader.Name == "Production_Stockage")
				{
					curNewType = typeof(RT_Data_Production_Stockage);
				}
				else
					curNewType = RE2020.ObjectManager. Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataProductionStockage(reader.Name);
				if (curNewType == null)
				{
					throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
				}
				else
				{
					System.Xml.Serialization.XmlSerializer curSerializer = new System.Xml.Serialization.XmlSerializer(curNewType);
					// Deserialize reads the whole child element, so the loop ends at the first
					// node that is not an element, normally the closing tag.
					IRT_Data_Production_Stockage curProduction_Stockage = (IRT_Data_Production_Stockage)curSerializer.Deserialize(reader);
					this.Add (curProduction_Stockage);
				}
			}
			reader.ReadEndElement();
		}
		public void WriteXml(System.Xml.XmlWriter writer)
		{
			foreach (IRT_Data_Production_Stockage curDataProduction_Stockage in this)
			{
				// Each item is written with its runtime type, so extension subtypes keep their own
				// element name and members.
				XmlSerializer xmlSerializer = new XmlSerializer(curDataProduction_Stockage.GetType());
				xmlSerializer.Serialize(writer, curDataProduction_Stockage);
			}
		}
		#endregion

		public System.Collections.Generic.Dictionary<System.Type, string> GetCollectionTypes()
		{
			System.Collections.Generic.Dictionary<System.Type, string> curCollectionType = new System.Collections.Generic.Dictionary<Type, string>();

			// The built-in type is registered first, then each extension type; a key already
			// present makes Dictionary.Add throw ArgumentException.
			curCollectionType.Add(typeof(RT_Data_Production_Stockage), "Production_Stockage");
			System.Collections.Generic.Dictionary<System.Type, string> curNewTypes = RE2020.ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataProductionStockage();
			foreach (System.Collections.Generic.KeyValuePair<Type, string> xcurNewType in curNewTypes)
			{
				curCollectionType.Add(xcurNewType.Key, xcurNewType.Value);
			}
			return (curCollectionType);
		}
	}
}
