/*
 * Collection of direct cooling emission objects, held through an interface whose concrete types
 * are supplied by the extension manager. On reading, each child element name is mapped to a type,
 * deserialized with a serializer for that type and added. Adding runs the base OnInsert
 * duplicate-Index check during loading. On writing, each item uses a serializer built for its
 * runtime type, so element names follow the concrete types. GetCollectionTypes exposes the
 * manager's type-to-label pairs.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

using RE2020.ObjectManager;
using RE2020.GARTARADecoration;

namespace RE2020
{
  public class RT_Data_Emission_Rafraichissement_Direct_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
  {
    public RT_Data_Emission_Rafraichissement_Direct_Collection() : base() { }

    public IRT_Data_Emission_Rafraichissement_Direct this[int aIndice]
    {
      get
      {
        return ((IRT_Data_Emission_Rafraichissement_Direct)(List[aIndice]));
      }
    }

    public void Add(IRT_Data_Emission_Rafraichissement_Direct aEmRafDirect)
    {
      List.Add(aEmRafDirect);
    }

    #region Implantations des membres virtuels redéfinis de la classe de base

    /// <summary>
    /// Matches on each item's Index, not its list position, and removes the first match. If no item
    /// matches, it throws IndexOutOfRangeException.
    /// </summary>
    public override void RemoveElementAtIndex(int aIndex)
    {
      foreach (IRT_Data_Emission_Rafraichissement_Direct mDataObject in this)
      {
        if (mDataObject.Index == aIndex)
        {
          List.Remove(mDataObject);
          return;
        }
      }
      throw (new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas"));
    }

    /// <summary>
    /// This hides the base GetElementAtIndex rather than overriding it, so a call through an
    /// RT_Data_Base_Collection reference still runs the base version.
    /// </summary>
    public IRT_Data_Emission_Rafraichissement_Direct GetElementAtIndex(int aIndex)
    {
      foreach (IRT_Data_Emission_Rafraichissement_Direct mDataObject in this)
      {
        if (mDataObject.Index == aIndex)
        {
          return (mDataObject);
        }
      }
      throw (new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas"));
    }

    // Méthode de recherche
    public IRT_Data_Emission_Rafraichissement_Direct Get_At(int aId)
    {
      // aId is a list position, not an item's Index.
      return ((IRT_Data_Emission_Rafraichissement_Direct)List[aId]);
    }

    /// <summary>
    /// Returns the position of the item with the given Index. For example, with items holding Index
    /// 7 then 3, GetIdAtIndex(3) returns 1. An unknown Index throws InputDataException.
    /// </summary>
    public override int GetIdAtIndex(int aIndex)
    {
      for (int i = 0; i < Count; i++)
      {
        if (((IRT_Data_Emission_Rafraichissement_Direct)(List[i])).Index == aIndex) { return (i); }
      }
      throw (new InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas"));
    }
    #endregion

    #region IXmlSerializable Members

    public XmlSchema GetSchema()
    {
      return (null);
    }

    public void ReadXml(XmlReader reader)
    {
      reader.MoveToContent();
      // IsEmptyElement must be read before ReadStartElement consumes the start tag. An empty
      // element has no end tag, so returning early skips ReadEndElement.
      bool mIsEmpty = reader.IsEmptyElement;
      reader.ReadStartElement();
      if (mIsEmpty)
      {
        return;
      }
      // Each Deserialize call consumes one whole child element, so the loop moves forward until
      // the reader no longer sits on an element.
      while (reader.NodeType == XmlNodeType.Element)
      {
        #region collection serialization
        Type mType;
        // An element name with no registered type stops the whole read with InputDataException.
        if ((mType = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataEmissionRafraichissementDirect(reader.Name)) == null)
        {
          throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
        }

        XmlSerializer mSerializer = new XmlSerializer(mType);
        IRT_Data_Emission_Rafraichissement_Direct mEmRaf = (IRT_Data_Emission_Rafraichissement_Direct)mSerializer.Deserialize(reader);
        #endregion

        // Add goes through OnInsert, so a duplicate Index in the XML throws during loading.
        Add(mEmRaf);
      }
      reader.ReadEndElement();
    }

    public void WriteXml(XmlWriter writer)
    {
      foreach (IRT_Data_Emission_Rafraichissement_Direct mData in this)
      {
        #region elements serialization
        // A serializer is built per item from its runtime type, so mixed concrete types each write
        // under their own element name.
        XmlSerializer mSerializer = new XmlSerializer(mData.GetType());
        mSerializer.Serialize(writer, mData);
        #endregion
      }
    }
    #endregion

    #region IRentaRo_Collection Members

    public Dictionary<Type, string> GetCollectionTypes()
    {
      // The pairs are copied into a new dictionary, so callers can change the result without
      // touching the manager's list.
      Dictionary<Type, string> mDictionary = new Dictionary<Type, string>();
      var mList = Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataEmissionRafraichissementDirect();
      foreach (KeyValuePair<Type, string> mPair in mList)
      {
        mDictionary.Add(mPair.Key, mPair.Value);
      } // foreach

      return (mDictionary);
    }

    #endregion

  }
} // RE2020
