/*
 * Holds storage production entries in the inherited List and reads or writes them as XML child
 * elements. ReadXml maps "Production_Stockage" to RT_Data_Production_Stockage and any other
 * element name to a type from the extensions manager. An unknown name fails with
 * InputDataException. WriteXml serializes each item under its runtime type. Items are reached by
 * list position through the indexer, or by their Index property through GetElementAtIndex,
 * GetIdAtIndex and RemoveElementAtIndex.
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
	System.Runtime.InteropServices.ProgId("RT2012.Entree.Gen.RT_Data_Production_Stockage_Collection")
	]
	public class RT_Data_Production_Stockage_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
	{
		public RT_Data_Production_Stockage_Collection() :
			base()
		{	}

		public IRT_Data_Production_Stockage this[int aIndice]
		{
			get
			{
				return (IRT_Data_Production_Stockage)List[aIndice];
			}
		}

		public void Add(IRT_Data_Production_Stockage aProductionStockage)
		{
			List.Add(aProductionStockage);
		}

		#region Methodes_INFORMATIONS
		// Execute le retrait de l'ŤlŤment ayant lťindex spťcifiť
		public override void RemoveElementAtIndex(int aIndex)
		{
			foreach (IRT_Data_Production_Stockage lProductionStockage in this)
			{
				if (lProductionStockage.Index == aIndex)
				{
					List.Remove(lProductionStockage);
					return;
				}
			}

			// Ne doit jamais arrŤter l'exÈcution!!!
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection "
				+ this.GetType().ToString() + " n'existe pas");
		}
		
		public IRT_Data_Production_Stockage GetElementAtIndex(int aIndex)
		{
			// Linear search on the Index property. It returns the first item whose Index matches
			// and throws IndexOutOfRangeException when none does.
			foreach (IRT_Data_Production_Stockage lProductionStockage in this)
			{
				if (lProductionStockage.Index == aIndex) return lProductionStockage;
			}

			// Ne doit jamais arrŤter l'exÈcution!!!
			throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection "
				+ this.GetType().ToString() + " n'existe pas");
		}
		
		public override int GetIdAtIndex(int aIndex)
		{
			for (int i = 0; i < Count; ++i)
			{
				// Returns the position, not the Index: items with Index 3, 8 and 4 give 2 for
				// aIndex 4.
				if ((List[i] as IRT_Data_Production_Stockage).Index == aIndex)
					return i;
			}
			throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection "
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
			// An empty element has no children or end tag, so Read steps past it and the method
			// returns without calling ReadEndElement.
			if (reader.IsEmptyElement) { reader.Read(); return; }
			reader.ReadStartElement();

			while (reader.NodeType == XmlNodeType.Element)
			{
				Type type = null;

				if (reader.Name == "Production_Stockage")
					type = typeof(RT_Data_Production_Stockage);
				else
					type = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataProductionStockage(reader.Name);

				if (type == null)
					throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

				XmlSerializer serializer = new XmlSerializer(type);
				
				IRT_Data_Production_Stockage lObjetXML = (IRT_Data_Production_Stockage)serializer.Deserialize(reader);
				Add(lObjetXML);
			}
			reader.ReadEndElement();
		}

		public void WriteXml(XmlWriter writer)
		{
			foreach (IRT_Data_Production_Stockage lCollectionnable in this)
			{
				// A serializer built for the runtime type writes extension types under their own
				// root names, which ReadXml maps back through the extensions manager.
				XmlSerializer serialiser = new XmlSerializer(lCollectionnable.GetType());
				serialiser.Serialize(writer, lCollectionnable);
			}
		}
		#endregion

		public Dictionary<Type, string> GetCollectionTypes()
		{
			Dictionary<Type, string> typesDeDonnees = new Dictionary<Type, string>();
			typesDeDonnees.Add(typeof(RT_Data_Production_Stockage), "Production_Stockage");

			// Extension entries are added after the built-in one. Dictionary.Add throws
			// ArgumentException if an extension returns a type that is already present.
			foreach (KeyValuePair<Type, string> elements in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataProductionStockage())
				typesDeDonnees.Add(elements.Key, elements.Value);

			return typesDeDonnees;
		}

	}
}
