/*
 * Defines the common base for building buffer spaces and the collection that holds them, reads
 * them from XML and writes them back. Items are stored in the inherited List. Removal and id
 * lookup match each item's own Index property, while the indexer uses list position. ReadXml picks
 * a concrete type for each child element from its name: two names are built in, and any other name
 * is resolved through the extension manager. WriteXml serializes each item with its runtime type,
 * so the built-in types come out under the XmlRoot names that ReadXml expects. GetCollectionTypes
 * returns the same type-to-name pairs.
 */
using RE2020.GARTARADecoration;
using RE2020.ObjectManager;
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
    /// <summary>
    /// Abstract base with no members of its own; the solarised and non-solarised buffer spaces
    /// derive from it and are what the collection actually stores.
    /// </summary>
    public abstract class RT_Data_Espace_Tampon : RT_Data_Objet_Base, IRT_Data_Espace_Tampon
    {
        protected RT_Data_Espace_Tampon()
        {
        }
    }

    /// <summary>
    /// Classe décrivant une collection d’espaces tampons d'un bâtiment (Référence 6.2.4. du fascicule Th-Bat des RTU)
    /// </summary>
    public class RT_Data_Espace_Tampon_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Constructeurs / Destructeurs

        public RT_Data_Espace_Tampon_Collection() : base()
        {
        }

        ~RT_Data_Espace_Tampon_Collection()
        {
        }

        #endregion

        #region Accesseurs
        /// <summary>
        /// Looks items up by list position, not by the Index property that RemoveElementAtIndex and
        /// GetIdAtIndex match on.
        /// </summary>
        public IRT_Data_Espace_Tampon this[int aIndice]
        {
            get { return (IRT_Data_Espace_Tampon)this.List[aIndice]; }
        }

        #endregion
        #region Méthodes
        public void Add(IRT_Data_Espace_Tampon aEspaceTampon)
        {
            this.List.Add(aEspaceTampon);	// on le positionne à la fin de la collection
        }
        /// <summary>
        /// Removes the first item whose Index equals aIndex, so with items of Index 3 and 5,
        /// calling it with 5 removes the second one.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Espace_Tampon espace in this)
            {
                if (espace.Index == aIndex)
                {
                    this.List.Remove(espace);
                    // Returning straight after Remove keeps the foreach from going on over a list
                    // that has just been changed.
                    return;
                }
            }
            // No match means nothing was removed; this path throws IndexOutOfRangeException,
            // whereas GetIdAtIndex throws InputDataException.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() +
                                              " n'existe pas");
        }

        /// <summary>
        /// Turns an Index value into a list position: with items whose Index values are [7, 2, 9],
        /// an argument of 9 returns 2.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                IRT_Data_Espace_Tampon espace = (IRT_Data_Espace_Tampon)this.List[i];
                if (espace.Index == aIndex)
                {
                    return i;
                }
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() +
                                              " n'existe pas");
        }

        public XmlSchema GetSchema()
        {
            // IXmlSerializable allows a null schema here.
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            // Positions the reader on the wrapper element; an empty wrapper is consumed and leaves
            // the collection unchanged.
            reader.MoveToContent();
            if (reader.IsEmptyElement) { reader.Read(); return; }
            reader.ReadStartElement();

            // Each call to Deserialize moves the reader past one child element, so the loop stops
            // at the first node that is not an element, normally the wrapper's end tag.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type type = null;
                if (reader.Name == "Espace_Tampon_Solarise")
                {
                    type = typeof(RT_Data_Espace_Tampon_Solarise);
                }
                else if (reader.Name == "Espace_Tampon_Non_Solarise")
                {
                    type = typeof(RT_Data_Espace_Tampon_Non_Solarise);
                }
                else
                {
                    // Element names other than the two built-in ones are handed to the extension
                    // manager; an unknown name comes back null and raises the exception below.
                    type = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataEspaceTampon(reader.Name);
                }

                if (type == null)
                {
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name),this,reader.Name);
                }

                // A serializer is built for each element because each child may map to a different
                // concrete type.
                XmlSerializer serializer = new XmlSerializer(type);
                IRT_Data_Espace_Tampon espace = (IRT_Data_Espace_Tampon)serializer.Deserialize(reader);
                this.Add(espace);
            }
            // Consumes the wrapper's closing tag, which leaves the reader just after the
            // collection.
            reader.ReadEndElement();
        }

        /// <summary>
        /// Writes only the items; the wrapper element around them is written by the caller.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Espace_Tampon espace in this)
            {
                XmlSerializer serializer = new XmlSerializer(espace.GetType());
                serializer.Serialize(writer, espace);
            }
        }
        /// <summary>
        /// Dictionary.Add throws if an extension type is already one of the two built-in keys.
        /// </summary>
        public Dictionary<Type,string> GetCollectionTypes()
        {
            Dictionary<Type, string> lDictionary = new Dictionary<Type, string>();
            lDictionary.Add(typeof(RT_Data_Espace_Tampon_Solarise), "Espace_Tampon_Solarise");
            lDictionary.Add(typeof(RT_Data_Espace_Tampon_Non_Solarise), "Espace_Tampon_Non_Solarise");
            Dictionary<Type, string> lTypesExtension = Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataEspaceTampon();
            foreach (KeyValuePair<Type, string> lKeyValuePair in lTypesExtension)
            {
                lDictionary.Add(lKeyValuePair.Key, lKeyValuePair.Value);
            }
            return lDictionary;
        }
        #endregion
    } // class
} //namespace
