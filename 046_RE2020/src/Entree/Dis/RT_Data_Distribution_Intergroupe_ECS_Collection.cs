/*
 * Keeps the intergroup ECS distributions of a project in the List inherited from
 * RT_Data_Base_Collection and exposes them to COM through a ProgId and an AutoDual class
 * interface. Items are added by Add and found again by their own Index property, which is distinct
 * from their list position. GetIdAtIndex turns an Index into a position for the positional
 * indexer, and RemoveElementAtIndex deletes by Index. ReadXml and WriteXml replace default XML
 * handling so each child element is deserialized with the type matching its name, either the
 * built-in Distribution_Intergroupe_ECS or an extension type. GetCollectionTypes reports that same
 * name map.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;


namespace RE2020.Entree.Dis
{
    /// <summary>
    /// Collecte les distributions intergroupe ECS
    /// </summary>
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_Intergroupe_ECS_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Creation
        /// <summary>
        ///   Constructeur d'une instance de la classe. </summary>
        ///////////////////////////////////////////////////////////////////////////
        public RT_Data_Distribution_Intergroupe_ECS_Collection()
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
        public IRT_Data_Distribution_Intergroupe_ECS this[int aIndice]
        {
            // aIndice is a list position from 0 to Count - 1, not the element's Index; use
            // GetIdAtIndex to convert.
            get { return (IRT_Data_Distribution_Intergroupe_ECS)List[aIndice]; }
        }
        #endregion

        #region Methodes Publiques
        /// <summary>
        /// Ajoute une distribution intergroupe ECS à la collection
        /// </summary>
        /// <param name="aDistributionIntergroupeECS">La distribution intergroupe ECS à ajouter à la collection </param>
        public void Add(IRT_Data_Distribution_Intergroupe_ECS aDistributionIntergroupeECS)
        {
            // No check for a repeated Index, so duplicates can coexist, and the lookups below then
            // act on the first match in list order.
            List.Add(aDistributionIntergroupeECS);
        }

        public override void RemoveElementAtIndex(int aIndex)
        {
            // Searches by the element's Index, not by position. The return right after Remove
            // stops the foreach before it steps on over the changed list.
            foreach (IRT_Data_Distribution_Intergroupe_ECS distribution in this)
            {
                if (distribution.Index == aIndex)
                {
                    this.List.Remove(distribution);
                    return;
                }
            }

            // A missing Index raises IndexOutOfRangeException here but InputDataException in
            // GetIdAtIndex.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Maps an Index to a position. With items whose Index values are 5, 2 and 9 in that order,
        /// GetIdAtIndex(9) returns 2.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Distribution_Intergroupe_ECS)this.List[i]).Index == aIndex)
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
            // IsEmptyElement must be read before ReadStartElement moves past the start tag. An
            // empty element such as <X/> has no end tag, so returning early keeps ReadEndElement
            // from failing.
            bool isEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (isEmpty)
                return;

            // Each Deserialize call consumes one whole child element and leaves the reader on the
            // next node. The loop ends at the first node that is not an element, normally the
            // closing tag.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type blocType = null;

                if (reader.Name == "Distribution_Intergroupe_ECS")
                    blocType = typeof(RT_Data_Distribution_Intergroupe_ECS);
                else		// Lecture des Blocs issus des extensions
                    blocType = ExtensionsManager.ObtientTypeDataDistributionIntergroupeECS(reader.Name);

                // An element name that is neither the built-in one nor known to ExtensionsManager
                // stops the read with InputDataException naming it.
                if (blocType == null)
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                XmlSerializer s = new XmlSerializer(blocType);
                IRT_Data_Distribution_Intergroupe_ECS io_RT_Distribution_Intergroupe_ECS = (IRT_Data_Distribution_Intergroupe_ECS)s.Deserialize(reader);
                // Items are appended in document order, so list positions follow the XML order.
                Add(io_RT_Distribution_Intergroupe_ECS);
            }

            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {
            // Only the children are written; the enclosing element comes from the serializer that
            // called WriteXml. Each item uses its runtime type, so extension items keep their own
            // root element names.
            foreach (IRT_Data_Distribution_Intergroupe_ECS myObj in this)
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
            // The built-in type is added first. Dictionary.Add throws ArgumentException if
            // ExtensionsManager returns that type again or any type twice.
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // Ajout du noeud standard
            types.Add(typeof(RT_Data_Distribution_Intergroupe_ECS), "Distribution_Intergroupe_ECS");

            // Ajout des noeuds additionnels
            foreach (KeyValuePair<Type, string> type in ExtensionsManager.ObtientTypesDataDistributionIntergroupeECS())
                types.Add(type.Key, type.Value);

            return types;
        }

        #endregion Implementation IRentaRo_Collection

    }
}
