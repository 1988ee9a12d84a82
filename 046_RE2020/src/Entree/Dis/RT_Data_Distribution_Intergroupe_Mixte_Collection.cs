/*
 * Keeps the intergroup mixed distributions of a project in the List inherited from
 * RT_Data_Base_Collection and exposes them to COM through a ProgId and an AutoDual class
 * interface. Elements are identified by their own Index property: GetElementAtIndex and
 * RemoveElementAtIndex look up by Index, and GetIdAtIndex converts an Index into the list position
 * the indexer expects. Unlike the ECS collection, it has no built-in element type, so ReadXml
 * resolves every child element name through ExtensionsManager and GetCollectionTypes lists only
 * extension types. WriteXml writes each item with its runtime type.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Xml;
using RE2020.Extensions.Distribution_Intergroupe_Mixte;

namespace RE2020.Entree.Dis
{
    /// <summary>
    /// Collecte les distributions intergroupe mixte
    /// </summary>
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Intergroupe_Mixte_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_Intergroupe_Mixte_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Creation
        /// <summary>
        ///   Constructeur d'une instance de la classe. </summary>
        ///////////////////////////////////////////////////////////////////////////
        public RT_Data_Distribution_Intergroupe_Mixte_Collection()
        {
        }

        /// <summary>
        ///   Destructeur d'une instance de la classe. </summary>
        ///////////////////////////////////////////////////////////////////////////
        ~RT_Data_Distribution_Intergroupe_Mixte_Collection()
        {
        }
        #endregion       

        #region Accesseurs

        /// <summary>
        ///   Indexeur en lecture et en écriture de la collection. </summary>
        ///
        /// <param name="aIndice"> Indice de l'élément à atteindre. </param>
        ///
        /// <returns>   L'élément désiré. </returns>
        ///////////////////////////////////////////////////////////////////////////
        public IRT_Data_Distribution_Intergroupe_Mixte this[int aIndice]
        {
            // Takes a list position, not an Index value.
            get { return (IRT_Data_Distribution_Intergroupe_Mixte)List[aIndice]; }
        }
        #endregion

        #region Methodes Publiques
        /// <summary>
        /// Ajoute une distribution intergroupe mixte à la collection
        /// </summary>
        /// <param name="aDistributionIntergroupeMixte">La distribution intergroupe mixte à ajouter à la collection </param>
        public void Add(IRT_Data_Distribution_Intergroupe_Mixte aDistributionIntergroupeMixte)
        {
            // Appends without checking for a repeated Index; with duplicates, every lookup by
            // Index below acts on the first one in list order.
            List.Add(aDistributionIntergroupeMixte);
        }

        public override void RemoveElementAtIndex(int aIndex)
        {
            // Removes the first element whose Index matches, then returns at once so the foreach
            // does not continue over the modified list.
            foreach (IRT_Data_Distribution_Intergroupe_Mixte distribution in this)
            {
                if (distribution.Index == aIndex)
                {
                    this.List.Remove(distribution);
                    return;
                }
            }

            // Reached only when no element has that Index.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Récupère l'élement à l'indice donné.
        /// </summary>
        /// <param name="aIndex"> Indice de l'élément à atteindre. </param>
        /// <returns>  L'élément désiré. </returns>
        public IRT_Data_Distribution_Intergroupe_Mixte GetElementAtIndex(int aIndex)
        {
            // Linear search on Index. With items whose Index values are 3, 7 and 4,
            // GetElementAtIndex(7) returns the second item, while this[7] would address position
            // 7.
            foreach (IRT_Data_Distribution_Intergroupe_Mixte distribution in this)
            {
                if (distribution.Index == aIndex)
                    return distribution;
            }

            // Same exception type as RemoveElementAtIndex, whereas GetIdAtIndex throws
            // InputDataException for a missing Index.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Returns the position of the first element whose Index matches; with Index values 3, 7
        /// and 4, GetIdAtIndex(4) gives 2.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Distribution_Intergroupe_Mixte)this.List[i]).Index == aIndex)
                    return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #endregion

        #region IXmlSerializable Members

        public XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            // Read before ReadStartElement, which moves past the start tag. An empty collection
            // element has no end tag, so the early return skips ReadEndElement.
            bool isEmpty = reader.IsEmptyElement;

            reader.ReadStartElement();
            if (isEmpty)
                return;

            // Each Deserialize consumes one child element, and the loop stops at the first
            // non-element node, normally the closing tag.
            while (reader.NodeType == XmlNodeType.Element)
            {
                // There is no built-in element name here, so every child, whatever its name, must
                // be a type known to ExtensionsManager.
                Type blocType = null;

                // Lecture des Blocs issus des extensions
                blocType = ExtensionsManager.ObtientTypeDataDistributionIntergroupeMixte(reader.Name);

                // An unresolved name stops the whole read with InputDataException, and children
                // already read stay in the collection.
                if (blocType == null)
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                // A new XmlSerializer is built for each child, for the type resolved from its
                // element name.
                XmlSerializer s = new XmlSerializer(blocType);
                IRT_Data_Distribution_Intergroupe_Mixte io_RT_Distribution_Intergroupe_Mixte = (IRT_Data_Distribution_Intergroupe_Mixte)s.Deserialize(reader);
                Add(io_RT_Distribution_Intergroupe_Mixte);
            }

            // Consumes the collection's closing tag so the caller's reader continues after it.
            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            // Writes only the children; the enclosing element is written by the serializer that
            // called WriteXml. Each item uses its runtime type and so its own root element name.
            foreach (IRT_Data_Distribution_Intergroupe_Mixte myObj in this)
            {
                XmlSerializer s = new XmlSerializer(myObj.GetType());
                s.Serialize(writer, myObj);
            }
        }
        #endregion IXmlSerializable Members

        #region Implementation IRentaRo_Collection

        /// <summary>
        /// Obtient la liste des types issues du pool des extensions 
        /// </summary>       
        public Dictionary<Type, string> GetCollectionTypes()
        {
            // Starts empty because this collection has no standard node. Dictionary.Add throws
            // ArgumentException if ExtensionsManager returns the same type twice.
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // Ajout des noeuds additionnels
            foreach (KeyValuePair<Type, string> type in ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte())
                types.Add(type.Key, type.Value);

            return types;
        }

        #endregion Implementation IRentaRo_Collection
    }
}
