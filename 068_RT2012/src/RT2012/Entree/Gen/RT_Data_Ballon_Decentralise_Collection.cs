/*
 * Holds decentralised tank entries in the inherited List and reads or writes them as a sequence of
 * XML child elements. ReadXml maps each element name to a type: "Ballon_Decentralise" gives the
 * built-in RT_Data_Ballon_Decentralise, and any other name is resolved by the extensions manager.
 * It then deserializes the element with that type. WriteXml serializes each item under its own
 * runtime type, and GetCollectionTypes reports the same name-to-type mapping. Items are reached by
 * list position through the indexer and Get_At, or by their Index property through
 * RemoveElementAtIndex and GetIdAtIndex.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Xml.Linq;

using RentaRo;

using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.ExtensionsManager;

namespace RT2012.Entree.Gen
{
	[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	[
	System.Runtime.InteropServices.ProgId("RT2012.Entree.Gen.RT_Data_Ballon_Decentralise_Collection")
	]
	public class RT_Data_Ballon_Decentralise_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
	{
		public RT_Data_Ballon_Decentralise_Collection() :
			base()
		{	}

		~RT_Data_Ballon_Decentralise_Collection()
		{	}

		public IRT_Data_Ballon_Decentralise this[int aIndice]
		{
			get
			{
				return (IRT_Data_Ballon_Decentralise)List[aIndice];
			}
		}

		public void Add(IRT_Data_Ballon_Decentralise aBallonDecentralise)
		{
			List.Add(aBallonDecentralise);
		}

		#region Methodes_INFORMATIONS

		// Execute le retrait de l'ŤlŤment ayant lťindex spťcifiť
		public override void RemoveElementAtIndex(int aIndex)
		{
			// Matches on the item's Index property, not its position. The first match is removed
			// and the method returns at once, so the loop never continues over a list it has just
			// changed.
			foreach (IRT_Data_Ballon_Decentralise lBallon_Decentralise in this)
			{
				if (lBallon_Decentralise.Index == aIndex) // on test sur l' index
				{
					List.Remove(lBallon_Decentralise);
					return;
				}
			}

			// Ne doit jamais arrŤter l'exÈcution!!!
			throw new IndexOutOfRangeException("L'√©lement d'index " + aIndex.ToString() + " dans la collection "
				+ this.GetType().ToString() + " n'existe pas");
		}

		public IRT_Data_Ballon_Decentralise Get_At(int aId)
		{
			return (IRT_Data_Ballon_Decentralise)List[aId];
		}

		public override int GetIdAtIndex(int aIndex)
		{
			for (int i = 0; i < Count; ++i)
			{
				// Turns an Index value into a list position: with items whose Index is 5 and 7,
				// asking for 7 returns 1.
				if ((List[i] as IRT_Data_Ballon_Decentralise).Index == aIndex)
					return i;
			}
			throw new InputDataException("L'√©lement d'index " + aIndex.ToString() + " dans la collection "
					+ this.GetType().ToString() + " n'existe pas");
		}
		#endregion

		#region Methodes_XML

		public System.Xml.Schema.XmlSchema GetSchema()
		{
			return null;
		}

		public void ReadXml(XmlReader reader)
		{
			reader.MoveToContent();
			// Read before ReadStartElement, which consumes an empty element. An empty element has
			// no end tag, so the method returns without calling ReadEndElement.
			bool lIsEmpty = reader.IsEmptyElement;
			reader.ReadStartElement();
			if (lIsEmpty)
				return;

			while (reader.NodeType == XmlNodeType.Element)
			{
				Type type = null;

				if (reader.Name == "Ballon_Decentralise")
					type = typeof(RT_Data_Ballon_Decentralise);
				else
					type = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataBallonDecentralise(reader.Name);
				
				if (type == null)
					throw new InputDataException(string.Format("L'√©l√©ment {0} n'est pas reconnu", reader.Name), this, reader.Name);

				XmlSerializer serializer = new XmlSerializer(type);

				// Deserialize moves the reader past this child, so the next loop test sees the
				// following sibling.
				IRT_Data_Ballon_Decentralise lObjetXML = (IRT_Data_Ballon_Decentralise)serializer.Deserialize(reader);
				Add(lObjetXML);
			}
			reader.ReadEndElement();            
		}

		public void WriteXml(XmlWriter writer)
		{
			foreach (IRT_Data_Ballon_Decentralise lCollectionnable in this)
			{
				XmlSerializer serialiser = new XmlSerializer(lCollectionnable.GetType());
				serialiser.Serialize(writer, lCollectionnable);
			}
		}
		#endregion

		public Dictionary<Type, string> GetCollectionTypes()
		{
			Dictionary<Type, string> typesDeDonnees = new Dictionary<Type, string>();
			typesDeDonnees.Add(typeof(RT_Data_Ballon_Decentralise), "Ballon_Decentralise");

			foreach (KeyValuePair<Type,string> elements in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataBallonDecentralise())
				typesDeDonnees.Add(elements.Key, elements.Value);

			return typesDeDonnees;
		}
	}
}
