/*
 * Holds two typed, XML-serializable, COM-visible collections of extension data. Each element
 * carries an integer Index that is separate from its list position. On reading, each child element
 * name is resolved to a concrete type through the current thread's ExtensionsManager, taken from
 * Pool_ExtensionsManager, and an XmlSerializer built for that type reads it. On writing, each
 * element is serialized with its own runtime type. Index lookups scan the list and return the
 * first match, so they are unambiguous only once CheckUniqueness has passed.
 */
using System;
using System.Xml;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Xml.Schema;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Production_Stockage;
using RentaRo;

namespace RT2012.Extensions.Collections_PlugOut
{
    /// <summary>
    /// ProgId names the class for late-bound COM clients, and AutoDual generates a dual interface
    /// from the public members.
    /// </summary>
    [ProgId("RT2012.Entree.Bat.Data_Gestion_Auto_PM_Extension_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Gestion_Auto_PM_Extension_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public Data_Gestion_Auto_PM_Extension_Collection() : base() { }

        /// <summary>
        /// Works by list position, not by the element's Index: this[0] is the first stored element
        /// whatever its Index.
        /// </summary>
        public new IData_Gestion_Auto_Protection_Mobile_Extension this[int aIndice]
        {
            get { return ((IData_Gestion_Auto_Protection_Mobile_Extension)this.List[aIndice]); }
        }

        /// <summary>
        /// Appends without checking Index; repeated values are caught only when CheckUniqueness
        /// runs.
        /// </summary>
        public void Add(IData_Gestion_Auto_Protection_Mobile_Extension aGestionProtectionMobile)
        {
            this.List.Add(aGestionProtectionMobile);
        }

        /// <summary>
        /// Removes only the first element whose Index equals aIndex, then returns. If none matches,
        /// it throws IndexOutOfRangeException and the list is unchanged.
        /// </summary>
        public void RemoveElementAtIndex(Int32 aIndex)
        {
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension lObject in this)
                if (lObject.Index == aIndex)
                {
                    List.Remove(lObject);
                    return;
                }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Scans in list order and returns the first Index match. A miss throws
        /// IndexOutOfRangeException here, whereas GetIdAtIndex throws InputDataException.
        /// </summary>
        public IData_Gestion_Auto_Protection_Mobile_Extension GetElementAtIndex(Int32 aIndex)
        {
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension lObject in this)
                if (lObject.Index == aIndex)
                    return lObject;
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public new IData_Gestion_Auto_Protection_Mobile_Extension Get_At(Int32 aId)
        {
            return (IData_Gestion_Auto_Protection_Mobile_Extension)(List[aId]);
        }

        /// <summary>
        /// Turns an element's Index into its list position for use with Get_At. Example: with
        /// elements of Index 5 then 2, GetIdAtIndex(2) returns 1, and Get_At(1) yields the element
        /// whose Index is 2.
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if ((((IData_Gestion_Auto_Protection_Mobile_Extension)List[i]).Index) == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Records each Index seen and throws InputDataException at the first repeat; Indexes 3, 7,
        /// 3 fail on the third element. List.Contains makes the check quadratic in the collection
        /// size.
        /// </summary>
        public override void CheckUniqueness()
        {
            List<Int32> lIndex = new List<int>();
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension lElement in this)
                if (lIndex.Contains(lElement.Index))
                    throw new InputDataException("Plusieurs élements d'index " + lElement.Index + " sont présent dans la collection " + GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                else lIndex.Add(lElement.Index);
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        { return null; }

        /// <summary>
        /// Expects the reader on the wrapper element. Each child's name selects the concrete type.
        /// Deserialize consumes that whole child and leaves the reader on the following node, so
        /// the loop ends at the first non-element node, such as the wrapper's end tag.
        /// </summary>
        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool lEmpty = reader.IsEmptyElement;
            // Consumes the wrapper element so that the loop sees its children; an empty
            // self-closing wrapper has no end tag, so the read stops there.
            reader.ReadStartElement();
            if (lEmpty) return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                lType = ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataGestionAutoPM(reader.Name);
                // An unknown name aborts the read with InputDataException; children already added
                // stay in the collection.
                if (lType == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
                // A serializer is built per child because consecutive children may be of different
                // registered types.
                XmlSerializer serializer = new XmlSerializer(lType);
                IData_Gestion_Auto_Protection_Mobile_Extension obj = (IData_Gestion_Auto_Protection_Mobile_Extension)serializer.Deserialize(reader);
                Add(obj);
            }
            // Consumes the wrapper's end tag so the outer reader resumes after this collection.
            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes only the children; XmlSerializer writes the wrapper element itself around an
        /// IXmlSerializable. Each child gets the root name of its runtime type, and ReadXml can
        /// read it back only if the ExtensionsManager maps that name to a type.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IData_Gestion_Auto_Protection_Mobile_Extension lGestion in this)
            {
                XmlSerializer serializer = new XmlSerializer(lGestion.GetType());
                serializer.Serialize(writer, lGestion);
            }
        }

        #endregion

        #region IRentaRo_Collection Members

        /// <summary>
        /// Builds a new dictionary from the manager's entries, so the caller can change the result
        /// without touching the manager's data.
        /// </summary>
        public Dictionary<Type, String> GetCollectionTypes()
        {
            Dictionary<Type, string> lDico = new Dictionary<Type, string>();
            foreach (KeyValuePair<Type, string> lKVP in ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataGestionAutoPM())
                lDico.Add(lKVP.Key, lKVP.Value);
            return lDico;
        }
        
        #endregion
    }

    /// <summary>
    /// Same structure as the collection above, for IRT_Data_Gestion_Regulation_Thermostat_Ballon
    /// elements; type resolution also goes only through the per-thread ExtensionsManager.
    /// </summary>
    [ProgId("RT2012.Entree.Gen.Data_Gestion_Regulation_Thermostat_Ballon_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Data_Gestion_Regulation_Thermostat_Ballon_Collection : Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public Data_Gestion_Regulation_Thermostat_Ballon_Collection() : base() { }

        public new IRT_Data_Gestion_Regulation_Thermostat_Ballon this[int aIndice]
        {
            get { return ((IRT_Data_Gestion_Regulation_Thermostat_Ballon)this.List[aIndice]); }
        }

        public void Add(IRT_Data_Gestion_Regulation_Thermostat_Ballon aBallon)
        {
            this.List.Add(aBallon);
        }

        public void RemoveElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon lObject in this)
                if (lObject.Index == aIndex)
                {
                    List.Remove(lObject);
                    return;
                }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Gestion_Regulation_Thermostat_Ballon GetElementAtIndex(Int32 aIndex)
        {
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon lObject in this)
                if (lObject.Index == aIndex)
                    return lObject;
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public new IRT_Data_Gestion_Regulation_Thermostat_Ballon Get_At(Int32 aId)
        {
            return (IRT_Data_Gestion_Regulation_Thermostat_Ballon)(List[aId]);
        }

        /// <summary>
        /// A miss throws InputDataException; example: Indexes 8, 4 give GetIdAtIndex(4) = 1.
        /// </summary>
        public Int32 GetIdAtIndex(Int32 aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                if ((((IRT_Data_Gestion_Regulation_Thermostat_Ballon)List[i]).Index) == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        public override void CheckUniqueness()
        {
            List<Int32> lIndex = new List<int>();
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon lElement in this)
                if (lIndex.Contains(lElement.Index))
                    throw new InputDataException("Plusieurs élements d'index " + lElement.Index + " sont présent dans la collection " + GetType().ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                else lIndex.Add(lElement.Index);
        }

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        { return null; }

        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            bool lEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (lEmpty) return;
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type lType = null;
                // The lookup goes to the manager owned by the calling thread, so a manager
                // populated on another thread is not consulted.
                lType = RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataGestionRegulationThermostat(reader.Name);
                if (lType == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name));
                XmlSerializer serializer = new XmlSerializer(lType);
                IRT_Data_Gestion_Regulation_Thermostat_Ballon obj = (IRT_Data_Gestion_Regulation_Thermostat_Ballon)serializer.Deserialize(reader);
                Add(obj);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Gestion_Regulation_Thermostat_Ballon ballon in this)
            {
                XmlSerializer serializer = new XmlSerializer(ballon.GetType());
                serializer.Serialize(writer, ballon);
            }
        }

        #endregion

        #region IRentaRo_Collection Members

        public Dictionary<Type, String> GetCollectionTypes()
        {
            Dictionary<Type, string> lDico = new Dictionary<Type, string>();
            foreach (KeyValuePair<Type, string> lKVP in ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataGestionRegulationThermostat())
                lDico.Add(lKVP.Key, lKVP.Value);
            return lDico;
        }
        
        #endregion
    }
}
