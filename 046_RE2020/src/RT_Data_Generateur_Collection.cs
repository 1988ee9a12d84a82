/*
 * Stores generators as interface references and converts them to and from XML. Elements are found
 * either by their position in the list or by their Index property, an identifier independent of
 * position. ReadXml picks a concrete class for each child element from its tag, falling back to
 * the extension manager, and deserializes it with an XmlSerializer for that class. WriteXml
 * serializes each element with its runtime type. GetCollectionTypes exposes the same tag-to-type
 * pairs, so those names must stay identical to the ones in ReadXml and in each class's XmlRoot.
 */
using RE2020.Entree.Gen;
using RE2020.GARTARADecoration;
using RE2020.ObjectManager;
using System;
using System.Collections.Generic;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace RE2020
{
    public class RT_Data_Generateur_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        public RT_Data_Generateur_Collection() { }

        /// <summary>
        /// Permet d'acceder au producteur stockage à une positoin de la collection
        /// </summary>
        /// <param name="aIndice"></param>
        /// <returns></returns>
        public IRT_Data_Generateur_Instantane this[int aIndice]
        {
            // Position-based access. An element added through the IRT_Data_Generateur overload
            // that does not also implement IRT_Data_Generateur_Instantane makes this cast throw
            // InvalidCastException.
            get { return (IRT_Data_Generateur_Instantane)List[aIndice]; }
        }
        public void Add(IRT_Data_Generateur_Instantane aGenerateur)
        {
            List.Add(aGenerateur);
        }
        /// <summary>
        /// Accepts any generator, but WriteXml enumerates every element as
        /// IRT_Data_Generateur_Instantane, so elements added here must implement that interface too
        /// for writing to succeed.
        /// </summary>
        public void Add(IRT_Data_Generateur aGenerateur)
        {
            List.Add(aGenerateur);
        }
        /// <summary>
        /// Permet de récuperer un producteur par son Index et supprime le producteur dans la collection.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            // A linear search on the Index property, not on position. When several elements share
            // an Index, only the first match is removed. Returning right after Remove stops the
            // enumeration from continuing over the modified list.
            foreach (IRT_Data_Generateur generateur in this)
            {
                if (generateur.Index == aIndex)
                {
                    List.Remove(generateur);
                    return;
                }
            }
            // Reached when no element has that Index. This throws IndexOutOfRangeException,
            // whereas GetIdAtIndex reports the same case with InputDataException, so a caller
            // catching one type will not catch the other.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Permet d'obtenir un producteur par son Index.
        /// </summary>
        public IRT_Data_Generateur GetElementAtIndex(int aIndex)
        {
            // The same first-match search as RemoveElementAtIndex, without removing anything.
            foreach (IRT_Data_Generateur generateur in this)
            {
                if (generateur.Index == aIndex)
                {
                    return generateur;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Permet d'obtenir un producteur par sa position dans la collection.
        /// </summary>
        public IRT_Data_Generateur Get_At(int aId)
        {
            // The argument is a list position, whatever the parameter name suggests; a position
            // outside the list throws from the underlying list.
            return (IRT_Data_Generateur)List[aId];
        }

        /// <summary>
        /// Obtient la position d'un producteur dans la collection en fonction de son index
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            // Translates an Index into a position. With elements of Index 7 then 3,
            // GetIdAtIndex(3) returns 1, and Get_At(1) returns that same element.
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Generateur)List[i]).Index == aIndex)
                {
                    return i;
                }
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public XmlSchema GetSchema()
        {
            // Returning null is the usual IXmlSerializable answer; no schema is offered.
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            // Captured before ReadStartElement because a self-closing element such as <X/> has no
            // end tag, and calling ReadEndElement after it would throw.
            bool isEmpty = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (isEmpty)
            {
                return;
            }
            // Each Deserialize call consumes one whole child element and leaves the reader on the
            // node after it. The loop stops at the first node that is not an element, normally the
            // collection's end tag.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                Type type = null;
                if (reader.Name == "Generateur_Combustion")
                {
                    type = typeof(RT_Data_Generateur_Combustion);
                }
                else if (reader.Name == "Generateur_Effet_Joule")
                {
                    type = typeof(RT_Data_Generateur_Effet_Joule);
                }
                else if (reader.Name == "Generateur_Poele_Insert")
                {
                    type = typeof(RT_Data_Generateur_Poele_Insert);
                }
                else if (reader.Name == "Generateur_Reseau_Fourniture")
                {
                    type = typeof(RT_Data_Generateur_Reseau_Fourniture);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Gaz_Reversible")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Gaz_NonReversible")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Elec_Autre")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Elec_NonReversible")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible);
                }
                else if (reader.Name == "Micro_Cogenerateur")
                {
                    type = typeof(RT_Data_Generateur_Micro_Cogenerateur);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Hybride_Sans_Stockage")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Moteur_Gaz_NonReversible")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible);
                }
                else if (reader.Name == "Generateur_Thermodynamique_Moteur_Gaz_Reversible")
                {
                    type = typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible);
                }
                else
                {
                    // Tags that are not built in are resolved through the extension manager; a
                    // null result means no extension knows the tag, and the next check rejects it.
                    type = Pool_ObjectFactory.ExtensionsManager.ObtientTypeDataGenerateurInstantane(reader.Name);
                }
                
                if(type == null)
                {
                    throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                }

                // XmlSerializer checks the element name against the type's XmlRoot. The tag
                // matched above must therefore equal that class's XmlRoot name, or deserialization
                // throws.
                XmlSerializer serializer = new XmlSerializer(type);
                IRT_Data_Generateur_Instantane producteur = (IRT_Data_Generateur_Instantane)serializer.Deserialize(reader);
                this.Add(producteur);
            }

            // Consumes the collection's own end tag, so the caller gets the reader back positioned
            // after this element.
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // No wrapper element is written here, because XmlSerializer writes the collection's
            // own element around WriteXml output. Each child's tag comes from its runtime type's
            // XmlRoot, which is what ReadXml dispatches on when reading it back.
            foreach (IRT_Data_Generateur_Instantane producteur in this)
            {
                XmlSerializer xmlSerializer = new XmlSerializer(producteur.GetType());
                xmlSerializer.Serialize(writer, producteur);
            }
        }

        public Dictionary<Type, string> GetCollectionTypes()
        {
            // The twelve built-in pairs match, tag for tag, the branches in ReadXml.
            Dictionary<Type, string> result = new Dictionary<Type, string>();
            result.Add(typeof(RT_Data_Generateur_Combustion), "Generateur_Combustion");
            result.Add(typeof(RT_Data_Generateur_Effet_Joule), "Generateur_Effet_Joule");
            result.Add(typeof(RT_Data_Generateur_Poele_Insert), "Generateur_Poele_Insert");
            result.Add(typeof(RT_Data_Generateur_Reseau_Fourniture), "Generateur_Reseau_Fourniture");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible), "Generateur_Thermodynamique_Gaz_Reversible");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible), "Generateur_Thermodynamique_Gaz_NonReversible");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre), "Generateur_Thermodynamique_Elec_Autre");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible), "Generateur_Thermodynamique_Elec_NonReversible");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage), "Generateur_Thermodynamique_Hybride_Sans_Stockage");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible), "Generateur_Thermodynamique_Moteur_Gaz_NonReversible");
            result.Add(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible), "Generateur_Thermodynamique_Moteur_Gaz_Reversible");
            result.Add(typeof(RT_Data_Generateur_Micro_Cogenerateur), "Micro_Cogenerateur");

            // Chargées via les extensions
            foreach (KeyValuePair<Type, string> extra in Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataGenerateurInstantane())
            {
                // Dictionary.Add throws ArgumentException on a duplicate key, so each extension
                // type must differ from the built-in ones and from the other extensions.
                result.Add(extra.Key, extra.Value);
            }

            return result;
        }


    }
}
