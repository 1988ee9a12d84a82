/*
 * Holds generator data objects in the inherited List and reaches them by list position (the
 * indexer and Get_At) or by the Index each IRT_Data_Generateur exposes (RemoveElementAtIndex,
 * GetElementAtIndex, GetIdAtIndex). ReadXml turns each child element into an object whose type is
 * chosen by its tag, first among twelve built-in generator types and otherwise from the extensions
 * manager. WriteXml writes each element with a serializer of its runtime type, and
 * GetCollectionTypes lists the same type-to-tag pairs. Elements must implement
 * IRT_Data_Generateur_Instantane to be read through the indexer or written by WriteXml.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using RentaRo;
using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Collection de générateurs.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Collection")]
    public class RT_Data_Generateur_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RentaRo.IRentaRo_Collection
    {
        /// <summary>
        /// Accès indexé à la collection de générateurs instantanés.
        /// </summary>
        public new IRT_Data_Generateur_Instantane this[int aIndice] 
        { 
            // aIndice is a position in List, not the Index property; the cast throws
            // InvalidCastException for an element that is only an IRT_Data_Generateur.
            get { return (IRT_Data_Generateur_Instantane)this.List[aIndice]; } 
       }

        /// <summary>
        /// Ajout d'un générateur dans la collection.
        /// </summary>
        /// <param name="aGenerateur"><em>RT_Data_Generateur_Combustion</em> : générateur à ajouter.</param>
        public void Add(IRT_Data_Generateur_Instantane aGenerateur)
        {
            this.List.Add(aGenerateur);
        }

        /// <summary>
        /// Ajout d'un générateur dans la collection.
        /// </summary>
        /// <param name="aGenerateur"><em>RT_Data_Generateur_Combustion</em> : générateur à ajouter.</param>
        public void Add(IRT_Data_Generateur aGenerateur)
        {
            // This overload accepts generators that are not IRT_Data_Generateur_Instantane, but
            // such elements later fail the casts in the indexer and in WriteXml.
            this.List.Add(aGenerateur);
        }

        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Generateur b in this)
            {
                if (b.Index == aIndex)
                {
                    // Returning right after Remove ends the enumeration once the list has changed;
                    // if several elements share an Index, only the first is removed.
                    this.List.Remove(b);
                    return;
                }
            }
            // Reached when no element matches, including on an empty collection.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public IRT_Data_Generateur GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Generateur b in this)
            {
                if (b.Index == aIndex)
                    return b;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public new IRT_Data_Generateur Get_At(int aId)
        {
            // Position-based, so combine it with GetIdAtIndex to fetch by Index. For example, with
            // elements of Index 3, 8 and 1, GetIdAtIndex(1) gives 2, and Get_At(2) returns that
            // element.
            return (IRT_Data_Generateur)this.List[aId];
        }

        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; ++i)
            {
                if (((IRT_Data_Generateur)this.List[i]).Index == aIndex)
                    return i;
            }
            // A missing Index raises InputDataException here, not IndexOutOfRangeException as in
            // the lookups above.
            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            // IsEmptyElement must be read before ReadStartElement, because ReadStartElement
            // consumes an empty wrapper entirely and leaves nothing further to read; the
            // collection then stays unchanged.
            bool tVide = reader.IsEmptyElement;
            reader.ReadStartElement();
            if (tVide)
                return;
            // Each Deserialize call consumes one whole child element, so the loop walks the
            // siblings until the wrapper's end tag, which ReadEndElement consumes.
            while (reader.NodeType == System.Xml.XmlNodeType.Element) 
            {
                Type tType = null;
                // Built-in tags are tested first, so the extensions manager is asked only about
                // other tags and cannot remap these. Some tags differ from the class names; for
                // example, "Generateur_Thermodynamique_Gaz_Reversible" yields
                // RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible.
                if (reader.Name == "Generateur_Combustion") tType = typeof(RT_Data_Generateur_Combustion);
                else if (reader.Name == "Generateur_Effet_Joule") tType = typeof(RT_Data_Generateur_Effet_Joule);
                else if (reader.Name == "Generateur_Poele_Insert") tType = typeof(RT_Data_Generateur_Poele_Insert);
                else if (reader.Name == "Generateur_Reseau_Fourniture") tType = typeof(RT_Data_Generateur_Reseau_Fourniture);
                else if (reader.Name == "Generateur_Thermodynamique_Gaz_Reversible") tType = typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible);
                else if (reader.Name == "Generateur_Thermodynamique_Gaz_NonReversible")  tType = typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible);
                else if (reader.Name == "Generateur_Thermodynamique_Elec_Autre") tType = typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre);
                else if (reader.Name == "Generateur_Thermodynamique_Elec_NonReversible") tType = typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible);
                else if (reader.Name == "Micro_Cogenerateur") tType = typeof(RT_Data_Generateur_Micro_Cogenerateur);
                else if (reader.Name == "Generateur_Thermodynamique_Hybride_Sans_Stockage") tType = typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage);
                else if (reader.Name == "Generateur_Thermodynamique_Moteur_Gaz_NonReversible") tType = typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible);
                else if (reader.Name == "Generateur_Thermodynamique_Moteur_Gaz_Reversible") tType = typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible);
                else tType = RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataGenerateurInstantane(reader.Name);

                if (tType == null)    // L'élément XML lue ne correspond à aucun type connu : levée d'exception.
                    throw new RE2020.Extensions.InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                System.Xml.Serialization.XmlSerializer tSerializer = new System.Xml.Serialization.XmlSerializer(tType);
                // Each deserialized object must implement IRT_Data_Generateur_Instantane,
                // otherwise this cast throws.
                IRT_Data_Generateur_Instantane tGenerateur = (IRT_Data_Generateur_Instantane)tSerializer.Deserialize(reader);
                this.Add(tGenerateur);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // Each element's serializer uses its runtime type, so the element is written under
            // that type's root tag, which ReadXml must recognise when reading back; no wrapper
            // element is written here.
            foreach (IRT_Data_Generateur_Instantane b in this)
            {
                System.Xml.Serialization.XmlSerializer tSerializer = new System.Xml.Serialization.XmlSerializer(b.GetType());
                tSerializer.Serialize(writer, b);
            }
        }

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> dic = new Dictionary<Type, string>();   // Permet la correspondance entre la balise XML Root et le '' attribut
            // These twelve pairs repeat the tag tests in ReadXml, so a tag added or changed in one
            // place must also be changed in the other.
            dic.Add(typeof(RT_Data_Generateur_Combustion), "Generateur_Combustion");
            dic.Add(typeof(RT_Data_Generateur_Effet_Joule), "Generateur_Effet_Joule");
            dic.Add(typeof(RT_Data_Generateur_Poele_Insert), "Generateur_Poele_Insert");
            dic.Add(typeof(RT_Data_Generateur_Reseau_Fourniture), "Generateur_Reseau_Fourniture");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible), "Generateur_Thermodynamique_Gaz_Reversible");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible), "Generateur_Thermodynamique_Gaz_NonReversible");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_Elec_Autre), "Generateur_Thermodynamique_Elec_Autre");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible), "Generateur_Thermodynamique_Elec_NonReversible");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage), "Generateur_Thermodynamique_Hybride_Sans_Stockage");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible), "Generateur_Thermodynamique_Moteur_Gaz_NonReversible");
            dic.Add(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible), "Generateur_Thermodynamique_Moteur_Gaz_Reversible");
            dic.Add(typeof(RT_Data_Generateur_Micro_Cogenerateur), "Micro_Cogenerateur");
            // Dictionary.Add throws ArgumentException if an extension returns a type already
            // listed.
            foreach (KeyValuePair<Type, string> i in RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataGenerateurInstantane())
                dic.Add(i.Key, i.Value);
            return dic;
        }
    }
}
