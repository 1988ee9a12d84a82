/*
 * Holds IRT_Data_Source_Ballon_Appoint items and reads or writes them as XML, one element per
 * item. Items are reached by list position (indexer, Get_At) or by their own Index property
 * (GetElementAtIndex, RemoveElementAtIndex), and GetIdAtIndex converts the second into the first.
 * Each element name read is resolved to a concrete type by the shared OutObjectFactory first and
 * the extensions manager second, and GetCollectionTypes merges both sources.
 */
namespace RE2020 {
  using System;
  using System.Collections.Generic;

  using GARTARADecoration;
  using System.Xml;
  using System.Xml.Serialization;
  using System.Xml.Schema;
  public class Data_Source_Ballon_Appoint_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection {
    public IRT_Data_Source_Ballon_Appoint this[int aIndice] {
      get { return (IRT_Data_Source_Ballon_Appoint)List[aIndice]; }
    }

    public void Add(IRT_Data_Source_Ballon_Appoint aSourceBallonAppoint) {
      List.Add(aSourceBallonAppoint);
    }

    /// <summary>
    /// Matches on the item's Index property, not its position, and returns right after the removal
    /// so the loop never goes on over the changed list.
    /// </summary>
    public void RemoveElementAtIndex(int aIndex) {
      foreach (IRT_Data_Source_Ballon_Appoint item in this) {
        if (item.Index == aIndex) {
          List.Remove(item);
          return;
        }
      }
      throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    public IRT_Data_Source_Ballon_Appoint GetElementAtIndex(int aIndex) {
      foreach (IRT_Data_Source_Ballon_Appoint item in this) {
        if (item.Index == aIndex) {
          return item;
        }
      }
      throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    /// <summary>
    /// Takes a list position: with items of Index 5 and 9 at positions 0 and 1, GetIdAtIndex(9)
    /// gives 1 and Get_At(1) returns the item of Index 9.
    /// </summary>
    public IRT_Data_Source_Ballon_Appoint Get_At(int aId) {
      return (IRT_Data_Source_Ballon_Appoint)List[aId];
    }

    /// <summary>
    /// Unlike the two lookups above, a missing Index here raises InputDataException rather than
    /// IndexOutOfRangeException.
    /// </summary>
    public int GetIdAtIndex(int aIndex) {
      for(int i = 0; i < Count; i++) {
        if(((IRT_Data_Source_Ballon_Appoint)List[i]).Index == aIndex) {
          return i;
        }
      }
      throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    /// <summary>
    /// Records each Index seen and throws on the first repeat; an empty collection passes.
    /// </summary>
    public override void CheckUniqueness() {
      List<Int32> indexes = new List<int>();
      foreach (IRT_Data_Source_Ballon_Appoint item in this) {
        if (indexes.Contains(item.Index)) {
          throw new InputDataException("Plusieurs élements d'index " + item.Index.ToString() + " sont présent dans la collection " + this.GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
        }
        indexes.Add(item.Index);
      }
    }

    public XmlSchema GetSchema() => null;

    public void ReadXml(XmlReader reader) {
      reader.MoveToContent();
      // Consumes the wrapper start tag; each Deserialize call moves the reader past one child
      // element, so the loop ends at the wrapper's end tag.
      reader.ReadStartElement();
      while (reader.NodeType == XmlNodeType.Element) {
        Type t = null;
        t = OutObjectFactory.InstancePartagee.ObtientTypeDataSourceBallonAppoint(reader.Name);
        if (t == null) {
          // Reached only when the shared factory does not know the element name; a name unknown to
          // both sources throws.
          t = ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataSourceBallonAppoint(reader.Name);
          if (t == null) {
            throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
          }
        }
        XmlSerializer Serializer = new XmlSerializer(t);
        IRT_Data_Source_Ballon_Appoint data = (IRT_Data_Source_Ballon_Appoint)Serializer.Deserialize(reader);
        this.Add(data);
      }
      reader.ReadEndElement();
    }

    public void WriteXml(XmlWriter writer) {
      foreach (IRT_Data_Source_Ballon_Appoint item in this) {
        // Uses the item's runtime type, so each derived item is written under its own type's
        // element.
        XmlSerializer Serializer = new XmlSerializer(item.GetType());
        Serializer.Serialize(writer, item);
      }
    }

    public Dictionary<Type, string> GetCollectionTypes() {
      Dictionary<Type, string> types = new Dictionary<Type, string>();
      foreach(var item in OutObjectFactory.InstancePartagee.ObtientTypesDataSourceBallonAppoint()) {
        types.Add(item.Key, item.Value);
      }
      // Dictionary.Add throws ArgumentException if the extensions manager returns a type the
      // shared factory already supplied.
      foreach (var item in ObjectManager.Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataSourceBallonAppoint()) {
        types.Add(item.Key, item.Value);
      }
      return types;
    }
  }
}
