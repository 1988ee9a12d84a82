/*
 * Defines the decentralised tank record and the collection that holds and serializes a list of
 * them. The record adds a generator-function field and a supply-source list to the shared tank
 * data. The collection keeps items in an inherited list and reaches them in two ways: by list
 * position through the indexer and Get_At, and by each item's Index property through
 * RemoveElementAtIndex and GetIdAtIndex. ReadXml and WriteXml turn the list into a sequence of
 * child elements whose names pick the concrete type, either built in or supplied by the extension
 * manager.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
  /// <summary>
  /// Ballon_Decentralise is the element name that ReadXml matches directly, before it falls back to
  /// the extension manager.
  /// </summary>
  [DataContract]
  [KnownType(typeof(RT_Data_Ballon_Decentralise))]
  [XmlRootAttribute("Ballon_Decentralise")]
  public class RT_Data_Ballon_Decentralise : RT_Data_Ballon_Base, IRT_Data_Ballon_Decentralise
  {
    #region Constructeur et destructeur
    public RT_Data_Ballon_Decentralise()
    {
      // Because the source list is created here, a new instance never starts with it null,
      // including one that XmlSerializer builds through this parameterless constructor.
      Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
    }

    ~RT_Data_Ballon_Decentralise()
    {
    }
    #endregion  Constructeur et destructeur

    [DataMember]
    [RentaRo_Property(Title = "Fonction du générateur", Value = "1")]
    public virtual RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; set; }


    /// <summary>
    /// List des approvisionnement
    /// </summary>
    public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; set; }
  }

  /// <summary>
  /// Collection de ballons décentralisés
  /// </summary>
  public class RT_Data_Ballon_Decentralise_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
  {
    #region Constructeur et destructeur
    public RT_Data_Ballon_Decentralise_Collection()
    {
    }

    ~RT_Data_Ballon_Decentralise_Collection()
    {
    }
    #endregion
    #region Méthodes publiques
    /// <summary>
    /// Accesseur en lecture sur la liste des ballons décentralisés
    /// </summary>
    /// <param name="aIndice">Indice du ballon décentralisé à retourner</param>
    public IRT_Data_Ballon_Decentralise this[int aIndice]
    {
      get
      {
        // Positional access: aIndice is the place in the list, not the item's Index property;
        // GetIdAtIndex converts one into the other.
        return (IRT_Data_Ballon_Decentralise)(List[aIndice]);
      }
    }

    /// <summary>
    /// ajoute l'objet passé en paramètre à la liste List (liste interne)
    /// </summary>
    /// <param name="aBallonDecentralise"></param>
    public void Add(IRT_Data_Ballon_Decentralise aBallonDecentralise)
    {
      List.Add(aBallonDecentralise);
    }
    #endregion

    #region Méthodes héritées de RT_Data_Base_Collection
    /// <summary>
    /// Retire l'objet du type "générique" ayant l'index spécifié de la collection.
    /// </summary>
    /// <param name="aIndex"></param>
    public override void RemoveElementAtIndex(int aIndex)
    {
      // Searches by the Index property and removes only the first match, then returns at once; if
      // nothing matches, IndexOutOfRangeException is thrown.
      foreach (IRT_Data_Ballon_Decentralise curData in this)
      {
        if (curData.Index == aIndex)
        {
          List.Remove(curData);
          return;
        }
      }
      throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
    }

    public IRT_Data_Ballon_Decentralise Get_At(int aId)
    {
      // Same positional lookup as the indexer, with no search on Index.
      return (IRT_Data_Ballon_Decentralise)List[aId];
    }
    public override int GetIdAtIndex(int aIndex)
    {
      // Maps an Index value to a list position: with items whose Index values are 5 and 7,
      // GetIdAtIndex(7) returns 1. An unknown Index raises InputDataException here, not
      // IndexOutOfRangeException.
      for (int i = 0; i < this.Count; i++)
      {
        if (((IRT_Data_Ballon_Decentralise)List[i]).Index == aIndex)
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
      // The empty flag must be read before ReadStartElement consumes the element, because an empty
      // element has no end tag and must not reach ReadEndElement.
      bool curIsEmpty = reader.IsEmptyElement;
      reader.ReadStartElement();
      if (curIsEmpty)
        return;
      while (reader.NodeType == System.Xml.XmlNodeType.Element)
      {
        System.Type curNewType = null;
        // The built-in name maps straight to its type; any other name goes to the extension
        // manager, and a null answer makes the element an input error.
        if (reader.Name == "Ballon_Decentralise")
        {
          curNewType = typeof(RT_Data_Ballon_Decentralise);
        }
        else
          curNewType = RE2020.ObjectManager. Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataBallonDecentralise(reader.Name);
        if (curNewType == null)
        {
          throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
        }
        else
        {
          System.Xml.Serialization.XmlSerializer curSerializer = new System.Xml.Serialization.XmlSerializer(curNewType);
          // Deserialize consumes the whole child element, so the loop ends at the first node that
          // is not an element, normally the closing tag.
          IRT_Data_Ballon_Decentralise curBallonDecentralise = (IRT_Data_Ballon_Decentralise)curSerializer.Deserialize(reader);
          this.Add (curBallonDecentralise);
        }
      }
      reader.ReadEndElement();
    }
    public void WriteXml(System.Xml.XmlWriter writer)
    {
      foreach (IRT_Data_Ballon_Decentralise curDataBallonDecentralise in this)
      {
        // Each item is serialized with its runtime type, so extension subtypes keep their own
        // element name and members.
        XmlSerializer xmlSerializer = new XmlSerializer(curDataBallonDecentralise.GetType());
        xmlSerializer.Serialize(writer, curDataBallonDecentralise);
      }
    }
    #endregion

    public System.Collections.Generic.Dictionary<System.Type, string> GetCollectionTypes()
    {
      System.Collections.Generic.Dictionary<System.Type, string> curCollectionType = new System.Collections.Generic.Dictionary<Type, string>();

      // The built-in type goes in first; if an extension type repeats a key already present,
      // Dictionary.Add throws ArgumentException.
      curCollectionType.Add(typeof(RT_Data_Ballon_Decentralise), "Ballon_Decentralise");
      System.Collections.Generic.Dictionary<System.Type, string> curNewTypes = RE2020.ObjectManager. Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataBallonDecentralise();
      foreach (System.Collections.Generic.KeyValuePair<Type, string> xcurNewType in curNewTypes)
      {
        curCollectionType.Add(xcurNewType.Key, xcurNewType.Value);
      }
      return (curCollectionType);
    }
  }
}
