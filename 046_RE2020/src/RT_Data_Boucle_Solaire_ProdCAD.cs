/*
 * Defines a solar-loop record that adds no members to the solar-loop generator data it inherits,
 * and a collection that stores, looks up and serializes such loops. Items are reached by list
 * position through the indexer and Get_At, or by their Index property through
 * RemoveElementAtIndex, GetElementAtIndex and GetIdAtIndex. ReadXml and WriteXml turn the list
 * into child elements whose names pick the concrete type, either the built-in one or one found by
 * the extension manager.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
	/// <summary>
	/// Boucle_Solaire_ProdCAD is the element name that ReadXml maps straight to this type.
	/// </summary>
	[DataContract]
	[KnownType(typeof(RT_Data_Boucle_Solaire_ProdCAD))]
	[XmlRoot("Boucle_Solaire_ProdCAD")]
	public class RT_Data_Boucle_Solaire_ProdCAD : RT_Data_Generateur_Boucle_Solaire, IRT_Data_Boucle_Solaire
	{
		#region Constructeur et destructeur
		public RT_Data_Boucle_Solaire_ProdCAD()
		{
		}

		~RT_Data_Boucle_Solaire_ProdCAD()
		{
		}
		#endregion  Constructeur et destructeur
	}

	public class RT_Data_Boucle_Solaire_ProdCAD_Collection : RT_Data_Base_Collection,IXmlSerializable, RE2020.GARTARADecoration.IRentaRo_Collection
	{
		#region Constructeur et destructeur
		public RT_Data_Boucle_Solaire_ProdCAD_Collection()
		{
		}
		#endregion

		#region Méthodes publiques
		/// <summary>
		/// Accesseur en lecture sur la liste des Boucle_Solaire_ProdCADs
		/// </summary>
		/// <param name="aIndice">Indice de la Boucle_Solaire_ProdCAD à retourner</param>
		public IRT_Data_Boucle_Solaire this[int aIndice]
		{
			get
			{
				// aIndice is a list position, not the Index property; GetIdAtIndex converts
				// between them.
				return (IRT_Data_Boucle_Solaire)List[aIndice];
			}
		}

		/// <summary>
		/// ajoute l'objet passé en paramètre à la liste List (liste interne)
		/// </summary>
		/// <param name="aBoucle_Solaire"></param>
		public void Add(IRT_Data_Boucle_Solaire aBoucle_Solaire)
		{
			List.Add(aBoucle_Solaire);
		}
		#endregion

		#region Méthodes héritées de RT_Data_Base_Collection
		/// <summary>
		/// Retire l'objet du type "générique" ayant l'index spécifié de la collection.
		/// </summary>
		/// <param name="aIndex"></param>
		public override void RemoveElementAtIndex(int aIndex)
		{
			// Removes only the first item whose Index matches and returns at once; with no match
			// it throws IndexOutOfRangeException.
			foreach(IRT_Data_Boucle_Solaire curData in this)
			{
				if(curData.Index == aIndex)
				{
					List.Remove(curData);
					return;
				}
			}
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() +" dans la collection " + this.GetType().ToString() + " n'existe pas");
		}
		/// <summary>
		/// retourne l'objet du type "générique" ayant l'index spécifié
		/// </summary>
		/// <param name="aIndex"></param>
		public IRT_Data_Boucle_Solaire GetElementAtIndex(int aIndex)
		{
			// Same search by Index as RemoveElementAtIndex, returning the first match instead of
			// removing it.
			foreach(IRT_Data_Boucle_Solaire curData in this)
			{
				if(curData.Index == aIndex)
					return curData;
			}
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() +" dans la collection " + this.GetType().ToString() + " n'existe pas");
		}
		public IRT_Data_Boucle_Solaire Get_At(int aId)
		{
			// Positional lookup, identical to the indexer.
			return (IRT_Data_Boucle_Solaire)List[aId];
		}
		public override int GetIdAtIndex(int aIndex)
		{
			// With items whose Index values are 3 and 8, GetIdAtIndex(8) returns 1; a missing
			// Index raises InputDataException rather than IndexOutOfRangeException.
			for(int i=0; i < this.Count; i++)
			{
				if (((IRT_Data_Boucle_Solaire)List[i]).Index == aIndex)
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
			// Read before ReadStartElement consumes the element; an empty element has no end tag,
			// so the method returns before ReadEndElement.
			bool curIsEmpty = reader.IsEmptyElement;
			reader.ReadStartElement();
			if (curIsEmpty)
				return;
			while (reader.NodeType == System.Xml.XmlNodeType.Element)
			{
				System.Type curNewType = null;
				// Unknown names go to the extension manager, and a null type is reported as an
				// input error naming the element.
				if (reader.Name == "Boucle_Solaire_ProdCAD")
				{
					curNewType = typeof(RT_Data_Boucle_Solaire_ProdCAD);
				}
				else
					curNewType = RE2020.ObjectManager. Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataBoucleSolaireProdCAD(reader.Name);
				if (curNewType == null)
				{
					throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
				}
				else
				{
					System.Xml.Serialization.XmlSerializer curSerializer = new System.Xml.Serialization.XmlSerializer(curNewType);
					// Deserialize consumes the whole child element; the loop stops at the first
					// node that is not an element, normally the closing tag.
					IRT_Data_Boucle_Solaire curBoucle_Solaire = (IRT_Data_Boucle_Solaire)curSerializer.Deserialize(reader);
					this.Add (curBoucle_Solaire);
				}
			}
			reader.ReadEndElement();
		}
		public void WriteXml(System.Xml.XmlWriter writer)
		{
			foreach (IRT_Data_Boucle_Solaire curDataBoucle_Solaire in this)
			{
				// Serializing with the runtime type keeps each extension subtype's own element
				// name and members.
				XmlSerializer xmlSerializer = new XmlSerializer(curDataBoucle_Solaire.GetType());
				xmlSerializer.Serialize(writer, curDataBoucle_Solaire);
			}
		}
		#endregion

		public System.Collections.Generic.Dictionary<System.Type, string> GetCollectionTypes()
		{
			System.Collections.Generic.Dictionary<System.Type, string> curCollectionType = new System.Collections.Generic.Dictionary<Type, string>();

			// The built-in type is registered first; an extension that repeats a key already
			// present makes Dictionary.Add throw ArgumentException.
			curCollectionType.Add(typeof(RT_Data_Boucle_Solaire_ProdCAD), "Boucle_Solaire_ProdCAD");
			System.Collections.Generic.Dictionary<System.Type, string> curNewTypes = RE2020.ObjectManager. Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataBoucleSolaireProdCAD();
			foreach (System.Collections.Generic.KeyValuePair<Type, string> xcurNewType in curNewTypes)
			{
				curCollectionType.Add(xcurNewType.Key, xcurNewType.Value);
			}
			return (curCollectionType);
		}
	}
}
