/*
 * Holds IRT_Data_Source_Ballon_Base items and reads or writes them as XML, one element per item.
 * The indexer and Get_At work on list position, while GetElementAtIndex and RemoveElementAtIndex
 * search the Index property and GetIdAtIndex maps an Index to its position. ReadXml asks the
 * shared OutObjectFactory for the type of each element name, then the extensions manager, and
 * fails if neither knows it.
 */
namespace RE2020 {
  using System;
  using System.Collections.Generic;

  using GARTARADecoration;
  using System.Xml;
  using System.Xml.Serialization;
  using System.Xml.Schema;

  public class Data_Source_Ballon_Base_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection {
    public IRT_Data_Source_Ballon_Base this[int aIndice] {
      get { return (IRT_Data_Source_Ballon_Base)List[aIndice]; }
    }

    public void Add(IRT_Data_Source_Ballon_Base aBallon) {
      List.Add(aBallon);
    }

    /// <summary>
    /// Searches by Index property; returning straight after the removal keeps the loop from
    /// continuing over the modified list.
    /// </summary>
    public void RemoveElementAtIndex(int aIndex) {
      foreach (IRT_Data_Source_Ballon_Base item in this) {
        if (item.Index == aIndex) {
          List.Remove(item);
          return;
        }
      }
      throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    public IRT_Data_Source_Ballon_Base GetElementAtIndex(int aIndex) {
      foreach (IRT_Data_Source_Ballon_Base item in this) {
        if (item.Index == aIndex) {
          return item;
        }
      }
      throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    public IRT_Data_Source_Ballon_Base Get_At(int aId) {
      return (IRT_Data_Source_Ballon_Base)List[aId];
    }

    /// <summary>
    /// Returns the position to pass to Get_At or the indexer; a missing Index raises
    /// InputDataException.
    /// </summary>
    public int GetIdAtIndex(int aIndex) {
      for (int i = 0; i < Count; i++) {
        if (((IRT_Data_Source_Ballon_Base)List[i]).Index == aIndex) {
          return i;
        }
      }
      throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    /// <summary>
    /// Throws on the first Index already met; an empty collection passes.
    /// </summary>
    public override void CheckUniqueness() {
      List<Int32> indexes = new List<int>();
      foreach (IRT_Data_Source_Ballon_Base item in this) {
        if (indexes.Contains(item.Index)) {
          throw new InputDataException("Plusieurs élements d'index " + item.Index.ToString() + " sont présent dans la collection " + this.GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
        }
        indexes.Add(item.Index);
      }
    }

    public XmlSchema GetSchema() => null;

    public void ReadXml(XmlReader reader) {
      reader.MoveToContent();
      // Consumes the wrapper start tag; each Deserialize call advances past one child element, so
      // the loop stops at the wrapper's end tag.
      reader.ReadStartElement();
      while (reader.NodeType == XmlNodeType.Element) {
        Type t = null;
        t = OutObjectFactory.InstancePartagee.ObtientTypeDataSourceBallonBase(reader.Name);
        if (t == null) {
          // Fallback lookup through the extensions manager; a name it also does not know throws
          // InputDataException.
          t = ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataSourceBallon(reader.Name);
          if (t == null) {
            throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
          }
        }
        XmlSerializer Serializer = new XmlSerializer(t);
        IRT_Data_Source_Ballon_Base data = (IRT_Data_Source_Ballon_Base)Serializer.Deserialize(reader);
        this.Add(data);
      }
      reader.ReadEndElement();
    }

    public void WriteXml(XmlWriter writer) {
      foreach (IRT_Data_Source_Ballon_Base item in this) {
        // Serializing with the runtime type writes each derived item under its own element.
        XmlSerializer Serializer = new XmlSerializer(item.GetType());
        Serializer.Serialize(writer, item);
      }
    }

    public Dictionary<Type, string> GetCollectionTypes() {
      Dictionary<Type, string> types = new Dictionary<Type, string>();
      foreach (var item in OutObjectFactory.InstancePartagee.ObtientTypesDataSourceBallonBase()) {
        types.Add(item.Key, item.Value);
      }
      // Dictionary.Add throws ArgumentException when a type already came from the shared factory.
      foreach (var item in ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataSourceBallon()) {
        types.Add(item.Key, item.Value);
      }
      return types;
    }
  }
}
