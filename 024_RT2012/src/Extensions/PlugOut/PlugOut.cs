/*
 * Provides four typed, XML-serializable, COM-visible collections of
 * IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Base, IRT_Data_Paroi_Opaque_Ext and
 * IRT_Data_Masque elements. All four share one pattern. Index lookups scan the list for an
 * element's Index property, while the indexer and Get_At use list position, and CheckUniqueness
 * rejects repeated Index values. When reading, the two Source_Ballon collections ask
 * PlugOutManager.InstancePartagee for each element's type and fall back to the current thread's
 * ExtensionsManager; the wall and mask collections ask PlugOutManager only. GetCollectionTypes
 * merges the same sources that the read path consults.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions.ExtensionsManager;

namespace RT2012.Extensions.PlugOut
{
    /// <summary>
    /// Resolves element names from two registries. A name known to PlugOutManager takes precedence
    /// over the same name in the ExtensionsManager.
    /// </summary>
    [ProgId("RT2012.Entree.Gen.Data_Source_Ballon_Appoint_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Source_Ballon_Appoint_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public Data_Source_Ballon_Appoint_Collection() : base() { }

        /// <summary>
        /// List position, not Index; use GetElementAtIndex to find an element by its Index.
        /// </summary>
        public new IRT_Data_Source_Ballon_Appoint this[int aIndice]
        {
            get { return ((IRT_Data_Source_Ballon_Appoint)this.List[aIndice]); }
        }

        /// <summary>
        /// No Index check on insert; CheckUniqueness is the only guard against repeats.
        /// </summary>
        public void Add(IRT_Data_Source_Ballon_Appoint aSourceBallonAppoint)
        {
            this.List.Add(aSourceBallonAppoint);
        }

        /// <summary>
        /// Removes the first element whose Index matches and stops. A missing Index throws
        /// IndexOutOfRangeException and leaves the list unchanged.
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Source_Ballon_Appoint lObject in this)
                if (lObject.Index == aIndex)
                {
                    List.Remove(lObject);
                    return;
                }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Returns the first Index match in list order; duplicates beyond it are never reached.
        /// </summary>
        public IRT_Data_Source_Ballon_Appoint GetElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Source_Ballon_Appoint lObject in this)
                if (lObject.Index == aIndex)
                    return lObject;
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public new IRT_Data_Source_Ballon_Appoint Get_At(Int32 aId)
        {
            return (IRT_Data_Source_Ballon_Appoint)(List[aId]);
        }

        /// <summary>
        /// Returns the list position of the first element with the given Index; Indexes 4, 9, 1
        /// give GetIdAtIndex(1) = 2. A miss throws InputDataException, not IndexOutOfRangeException
        /// as the other Index lookups do.
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if ((((IRT_Data_Source_Ballon_Appoint)List[i]).Index) == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Fails at the first Index already seen; Indexes 1, 2, 1 throw on the third element,
        /// naming Index 1.
        /// </summary>
        public override void CheckUniqueness()
        {
            List<Int32> lIndex = new List<int>();
            foreach (IRT_Data_Source_Ballon_Appoint lElement in this)
                if (lIndex.Contains(lElement.Index))
                    throw new InputDataException("Plusieurs élements d'index " + lElement.Index + " sont présent dans la collection " + GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                else lIndex.Add(lElement.Index);
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        { return null; }

        /// <summary>
        /// Reads the wrapper's children until the reader reaches a non-element node. A self-closing
        /// wrapper returns right after ReadStartElement, before any end tag is expected.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool lIsEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lIsEmpty) return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // PlugOutManager is asked first. Only on null does the per-thread
                // ExtensionsManager get a chance, and only when both return null does the read
                // stop with InputDataException.
                lType = RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypeDataSourceBallonAppoint(reader.Name);
                if (lType == null)
                {
                    lType = RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataSourceBallonAppoint(reader.Name);
                    if (lType == null)
                        throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
                }
                XmlSerializer serializer = new XmlSerializer(lType);
                // Deserialize consumes the whole child and leaves the reader on the following
                // node, which is what moves the loop forward.
                IRT_Data_Source_Ballon_Appoint obj = (IRT_Data_Source_Ballon_Appoint)serializer.Deserialize(reader);
                Add(obj);
            }
            // Consumes the wrapper's end tag so the outer reader continues after this collection.
            reader.ReadEndElement();
        }

        /// <summary>
        /// Each element is written under its runtime type's root name; that is the name ReadXml
        /// later resolves through the two registries.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Source_Ballon_Appoint lSourceAppoint in this)
            {
                XmlSerializer serializer = new XmlSerializer(lSourceAppoint.GetType());
                serializer.Serialize(writer, lSourceAppoint);
            }
        }

        #endregion

        #region IRentaRo_Collection Members

        /// <summary>
        /// Merges both registries into one new dictionary. Dictionary.Add throws ArgumentException
        /// if the same Type comes from both sources.
        /// </summary>
        public Dictionary<Type, String> GetCollectionTypes()
        {
            Dictionary<Type, string> lDico = new Dictionary<Type, string>();
            foreach (KeyValuePair<Type, string> lKVP in RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypesDataSourceBallonAppoint())
                lDico.Add(lKVP.Key, lKVP.Value);
            foreach (KeyValuePair<Type, string> lKVP in ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceBallonAppoint())
                lDico.Add(lKVP.Key, lKVP.Value);
            return lDico;
        }

        #endregion
    }

    /// <summary>
    /// Same structure as the collection above, for IRT_Data_Source_Ballon_Base elements.
    /// </summary>
    [ProgId("RT2012.Entree.Gen.Data_Source_Ballon_Base_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Source_Ballon_Base_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public Data_Source_Ballon_Base_Collection() : base() { }

        /// <summary>
        /// Position-based access; this[0] returns the first stored element regardless of its Index
        /// value.
        /// </summary>
        public new IRT_Data_Source_Ballon_Base this[int aIndice]
        {
            get { return ((IRT_Data_Source_Ballon_Base)this.List[aIndice]); }
        }

        public void Add(IRT_Data_Source_Ballon_Base aBallon)
        {
            this.List.Add(aBallon);
        }

        /// <summary>
        /// A missing Index throws IndexOutOfRangeException; only the first matching element is
        /// removed.
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Source_Ballon_Base lObject in this)
                if (lObject.Index == aIndex)
                {
                    List.Remove(lObject);
                    return;
                }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Source_Ballon_Base GetElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Source_Ballon_Base lObject in this)
                if (lObject.Index == aIndex)
                    return lObject;
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public new IRT_Data_Source_Ballon_Base Get_At(Int32 aId)
        {
            return (IRT_Data_Source_Ballon_Base)(List[aId]);
        }

        /// <summary>
        /// Maps an Index to a list position for Get_At; Indexes 2, 6 give GetIdAtIndex(6) = 1.
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if ((((IRT_Data_Source_Ballon_Base)List[i]).Index) == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Throws InputDataException at the first repeated Index, so a valid set must hold each
        /// Index exactly once.
        /// </summary>
        public override void CheckUniqueness()
        {
            List<Int32> lIndex = new List<int>();
            foreach (IRT_Data_Source_Ballon_Base lElement in this)
                if (lIndex.Contains(lElement.Index))
                    throw new InputDataException("Plusieurs élements d'index " + lElement.Index + " sont présent dans la collection " + GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                else lIndex.Add(lElement.Index);
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        { return null; }

        /// <summary>
        /// Same read sequence as the Appoint collection: an empty wrapper ends the read early, and
        /// otherwise children are read until a non-element node.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool lIsEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lIsEmpty) return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                lType = RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypeDataSourceBallonBase(reader.Name);
                if (lType == null)
                {
                    // The fallback calls ObtientTypeDataSourceBallon, without the Base suffix used
                    // on PlugOutManager; GetCollectionTypes below merges the matching
                    // ObtientTypesDataSourceBallon list.
                    lType = RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataSourceBallon(reader.Name);
                    if (lType == null)
                        throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
                }
                XmlSerializer serializer = new XmlSerializer(lType);
                IRT_Data_Source_Ballon_Base obj = (IRT_Data_Source_Ballon_Base)serializer.Deserialize(reader);
                Add(obj);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Serializes each element with its runtime type, so mixed element types in one collection
        /// each keep their own root name.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Source_Ballon_Base lSourceBallon in this)
            {
                XmlSerializer serializer = new XmlSerializer(lSourceBallon.GetType());
                serializer.Serialize(writer, lSourceBallon);
            }
        }

        #endregion

        #region IRentaRo_Collection Members

        /// <summary>
        /// Combines PlugOutManager's ObtientTypesDataSourceBallonBase with the ExtensionsManager's
        /// ObtientTypesDataSourceBallon. A Type present in both makes Add throw ArgumentException.
        /// </summary>
        public Dictionary<Type, String> GetCollectionTypes()
        {
            Dictionary<Type, string> lDico = new Dictionary<Type, string>();
            foreach (KeyValuePair<Type, string> lKVP in RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypesDataSourceBallonBase())
                lDico.Add(lKVP.Key, lKVP.Value);
            foreach (KeyValuePair<Type, string> lKVP in ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceBallon())
                lDico.Add(lKVP.Key, lKVP.Value);
            return lDico;
        }

        #endregion
    }

    /// <summary>
    /// Unlike the two Source_Ballon collections, types here come from PlugOutManager alone, both
    /// for reading and for GetCollectionTypes.
    /// </summary>
    [ProgId("RT2012.Entree.Bat.Data_Paroi_Ext_ET_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Paroi_Ext_ET_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public Data_Paroi_Ext_ET_Collection() : base() { }

        ~Data_Paroi_Ext_ET_Collection() { }

        public new IRT_Data_Paroi_Opaque_Ext this[int aIndice]
        {
            get { return ((IRT_Data_Paroi_Opaque_Ext)this.List[aIndice]); }
        }

        public void Add(IRT_Data_Paroi_Opaque_Ext aParoiExt)
        {
            this.List.Add(aParoiExt);
        }

        /// <summary>
        /// Throws InputDataException at the first repeated Index; Indexes 10, 11, 10 fail on the
        /// third element.
        /// </summary>
        public override void CheckUniqueness()
        {
            List<Int32> lIndex = new List<int>();
            foreach (IRT_Data_Paroi_Opaque_Ext lElement in this)
                if (lIndex.Contains(lElement.Index))
                    throw new InputDataException("Plusieurs élements d'index " + lElement.Index + " sont présent dans la collection " + GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                else lIndex.Add(lElement.Index);
        }

        /// <summary>
        /// Removes only the first element with that Index; throws IndexOutOfRangeException if none
        /// exists.
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Paroi_Opaque_Ext lObject in this)
                if (lObject.Index == aIndex)
                {
                    List.Remove(lObject);
                    return;
                }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Paroi_Opaque_Ext GetElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Paroi_Opaque_Ext lObject in this)
                if (lObject.Index == aIndex)
                    return lObject;
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public new IRT_Data_Paroi_Opaque_Ext Get_At(Int32 aId)
        {
            return (IRT_Data_Paroi_Opaque_Ext)(List[aId]);
        }

        /// <summary>
        /// Returns the list position of the first Index match for use with Get_At, or throws
        /// InputDataException if there is none.
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if ((((IRT_Data_Paroi_Opaque_Ext)List[i]).Index) == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        { return null; }

        /// <summary>
        /// Expects the reader on the wrapper element; children are read until a non-element node,
        /// and the wrapper's end tag is consumed last.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool lIsEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lIsEmpty) return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // No fallback registry: a name PlugOutManager does not know ends the read with
                // InputDataException, leaving earlier children in the collection.
                lType = RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypeDataParoiOpaqueExt(reader.Name);
                if (lType == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
                XmlSerializer serializer = new XmlSerializer(lType);
                IRT_Data_Paroi_Opaque_Ext obj = (IRT_Data_Paroi_Opaque_Ext)serializer.Deserialize(reader);
                Add(obj);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Paroi_Opaque_Ext lParoiExt in this)
            {
                XmlSerializer serializer = new XmlSerializer(lParoiExt.GetType());
                serializer.Serialize(writer, lParoiExt);
            }
        }

        #endregion

        #region IRentaRo_Collection Members

        /// <summary>
        /// Copies PlugOutManager's type map entry by entry into a new dictionary.
        /// </summary>
        public Dictionary<Type, String> GetCollectionTypes()
        {
            Dictionary<Type, string> lDico = new Dictionary<Type, string>();
            foreach (KeyValuePair<Type, string> lKVP in RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypesDataParoiOpaqueExt())
                lDico.Add(lKVP.Key, lKVP.Value);
            return lDico;
        }

        #endregion
    }

    /// <summary>
    /// Same PlugOutManager-only type resolution as the wall collection, for IRT_Data_Masque
    /// elements.
    /// </summary>
    [ProgId("RT2012.Entree.Eex.Data_Masque_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Masque_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public Data_Masque_Collection() : base() { }

        public new IRT_Data_Masque this[int aIndice]
        {
            get { return ((IRT_Data_Masque)this.List[aIndice]); }
        }

        public void Add(IRT_Data_Masque aMasque)
        {
            this.List.Add(aMasque);
        }

        /// <summary>
        /// Throws InputDataException at the first repeated Index value.
        /// </summary>
        public override void CheckUniqueness()
        {
            List<Int32> lIndex = new List<int>();
            foreach (IRT_Data_Masque lElement in this)
                if (lIndex.Contains(lElement.Index))
                    throw new InputDataException("Plusieurs élements d'index " + lElement.Index + " sont présent dans la collection " + GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                else lIndex.Add(lElement.Index);
        }

        /// <summary>
        /// Removes the first element whose Index matches; a miss throws IndexOutOfRangeException.
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Masque lObject in this)
                if (lObject.Index == aIndex)
                {
                    List.Remove(lObject);
                    return;
                }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Masque GetElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Masque lObject in this)
                if (lObject.Index == aIndex)
                    return lObject;
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public new IRT_Data_Masque Get_At(Int32 aId)
        {
            return (IRT_Data_Masque)(List[aId]);
        }

        /// <summary>
        /// Index-to-position translation; Indexes 3, 0 give GetIdAtIndex(0) = 1, and a miss throws
        /// InputDataException.
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if ((((IRT_Data_Masque)List[i]).Index) == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        { return null; }

        /// <summary>
        /// An empty self-closing wrapper returns right after ReadStartElement. Otherwise each child
        /// is typed by PlugOutManager and read until a non-element node, then the end tag is
        /// consumed.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool lIsEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lIsEmpty) return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // Only PlugOutManager is consulted; a null result throws InputDataException and
                // leaves earlier children already added.
                lType = RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypeDataMasque(reader.Name);
                if (lType == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
                XmlSerializer serializer = new XmlSerializer(lType);
                IRT_Data_Masque obj = (IRT_Data_Masque)serializer.Deserialize(reader);
                Add(obj);
            }
            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes each mask under its runtime type's root name, which ReadXml must find in
        /// PlugOutManager to read it back.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Masque lMasque in this)
            {
                XmlSerializer serializer = new XmlSerializer(lMasque.GetType());
                serializer.Serialize(writer, lMasque);
            }
        }

        #endregion

        #region IRentaRo_Collection Members

        /// <summary>
        /// Returns a new dictionary filled from PlugOutManager's mask type map.
        /// </summary>
        public Dictionary<Type, String> GetCollectionTypes()
        {
            Dictionary<Type, string> lDico = new Dictionary<Type, string>();
            foreach (KeyValuePair<Type, string> lKVP in RT2012.Extensions.PlugOut.PlugOutManager.InstancePartagee.ObtientTypesDataMasque())
                lDico.Add(lKVP.Key, lKVP.Value);
            return lDico;
        }

        #endregion
    }
}
