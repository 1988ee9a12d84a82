/*
 * Holds post-processing objects of varied runtime types, keeping at most one object per exact
 * type. For XML, each child element name is resolved to a type through the shared PlugOutManager,
 * deserialized with a serializer for that type and passed through Add. Writing serializes each
 * item with a serializer of its own type. Removal and lookup go by each item's Index property, not
 * by its position in the list.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;
using RE2020.Extensions;

namespace RE2020.Entree.PostTraitement
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.PostTraitement")]
    public class RT_Data_PostTraitement_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Constructeur, destructeur
        public RT_Data_PostTraitement_Collection()
            : base()
        {
        }

        ~RT_Data_PostTraitement_Collection()
        {
        }
        #endregion

        #region Accesseurs - Mutateurs

        public new IRT_Data_PostTraitement this[int indice]
        {
            get { return (IRT_Data_PostTraitement)List[indice]; }
        }
        #endregion

        
        /// <summary>
        /// Ajoute un objet du poste de traitement dans la collection
        /// </summary>
        public void Add(IRT_Data_PostTraitement postTraitementObject)
        {
            // An empty list cannot hold a duplicate, so the first object is added without the type
            // scan.
            if (List.Count.Equals(0))
            {
                List.Add(postTraitementObject);
            }

            else
            {
                bool dejaPresent = false;
                foreach (IRT_Data_PostTraitement post_Traitement in List)
                {
                    // Compares exact runtime types, so a subclass counts as different from its
                    // base type. Adding A, A, B leaves [A, B], and the second A is dropped
                    // silently.
                    if (postTraitementObject.GetType().Equals(post_Traitement.GetType()))
                    {
                        dejaPresent = true;
                    }
                }

                if (!dejaPresent)
                {
                    List.Add(postTraitementObject);
                }
            }
        }

        /// <summary>
        /// Retire un objet du poste de traitement dans la collection
        /// </summary>
        public override void RemoveElementAtIndex(int itemIndex)
        {
            // Returning right after the removal stops the loop from advancing over a list it has
            // just changed. Only the first item whose Index matches is removed.
            foreach (IRT_Data_PostTraitement item in this)
            {
                if (item.Index == itemIndex)
                {
                    List.Remove(item);
                    return;
                }
            }

            throw new IndexOutOfRangeException("L'élement d'index " + itemIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public override int GetIdAtIndex(int itemIndex)
        {
            // Maps an Index value to a list position: with items whose Index values are 5, 7 and
            // 9, asking for 7 returns 1.
            for (int i = 0; i < Count; i++)
            {
                if (((IRT_Data_PostTraitement)List[i]).Index == itemIndex)
                    return i;
            }

            throw new InputDataException("L'élement d'index " + itemIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #region Implémentation de l'interface IXmlSerializable

        public XmlSchema GetSchema()
        {
            // Returning null is the usual IXmlSerializable convention when no schema is provided.
            return null;
        }

        public void ReadXml(XmlReader reader)
        {
            reader.MoveToContent();
            // An empty wrapper element is consumed and leaves the collection unchanged.
            if (reader.IsEmptyElement)
            {
                reader.ReadStartElement();
                return;
            }
            reader.ReadStartElement();

            // The loop stops at the first node that is not an element, normally the wrapper's end
            // tag, which ReadEndElement then consumes.
            while (reader.NodeType == XmlNodeType.Element)
            {
                Type objectType = null;

                objectType = PlugOutManager.InstancePartagee.ObtientTypeDataPostTraitement(reader.Name);

                // An unrecognized element name stops the whole read with an exception, not just a
                // skipped element.
                if (objectType == null)
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu comme un élément Post Traitement", reader.Name));

                XmlSerializer serialiseurType = new XmlSerializer(objectType);
                IRT_Data_PostTraitement PostTraitement = (IRT_Data_PostTraitement)serialiseurType.Deserialize(reader);
                // Goes through Add, so a second element of an already loaded type is deserialized
                // and then dropped.
                Add(PostTraitement);
            }

            reader.ReadEndElement();
        }

        public void WriteXml(XmlWriter writer)
        {

            // Each item is written under its own type's root element name, which ReadXml must be
            // able to map back to the type when reading.
            foreach (IRT_Data_PostTraitement item in this)
            {
                XmlSerializer serialiseurType = new XmlSerializer(item.GetType());
                serialiseurType.Serialize(writer, item);

            }
        }
        #endregion

        #region Implémentation de l'interface IRentaRo_Collection

        public Dictionary<Type, string> GetCollectionTypes()
        {
            // Copying into a new dictionary means callers can change the result without touching
            // the manager's dictionary.
            Dictionary<Type, string> lResult = new Dictionary<Type, string>();
            Dictionary<Type, string> type_dict = PlugOutManager.InstancePartagee.ObtientTypesDataPostTraitement();

            foreach (var type_poste in type_dict)
                lResult.Add(type_poste.Key, type_poste.Value);

            return lResult;
        }
        #endregion
    }
}
