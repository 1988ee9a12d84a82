/*
 * Keeps solar loop objects in the inherited List and reaches them in two ways: by list position
 * (the indexer and Get_At) or by the Index each element exposes through IRT_Data_Generateur
 * (RemoveElementAtIndex, GetElementAtIndex, GetIdAtIndex). ReadXml and WriteXml map each child
 * element to a concrete type by its tag, using either the built-in Boucle_Solaire_ProdCAD type or
 * a type from the extensions manager. GetCollectionTypes returns the same type-to-tag mapping.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using RentaRo;
using RE2020.Extensions.Boucle_Solaire;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Collection de boucles solaires.
    /// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[ProgId("RE2020.Entree.Gen.RT_Data_Boucle_Solaire_ProdCAD_Collection")]
    public class RT_Data_Boucle_Solaire_ProdCAD_Collection  : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RentaRo.IRentaRo_Collection
    {
        /// <summary>
        /// Accès indexé à la collection de boucles solaires.
        /// </summary>
        public new RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire this[int aIndice] 
        { 
            // aIndice is a position in List, not the Index property, and is not checked here.
            get { return (RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire)this.List[aIndice]; } 
       }

        /// <summary>
        /// Ajout d'une boucle solaire dans la collection.
        /// </summary>
        /// <param name="aBoucle_Solaire"><em>RT_Data_Boucle_Solaire</em> : boucle solaire à ajouter.</param>
        public void Add(RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire aBoucle_Solaire)
        {
            this.List.Add(aBoucle_Solaire);
        }

        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Boucle_Solaire b in this)
            {
                // Index is read through IRT_Data_Generateur, so each element must implement it or
                // this cast throws InvalidCastException.
                if (((RE2020.Extensions.IRT_Data_Generateur)b).Index == aIndex)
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

        public IRT_Data_Boucle_Solaire GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Boucle_Solaire b in this)
            {
                if (((RE2020.Extensions.IRT_Data_Generateur)b).Index == aIndex)
                    return b;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public new RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire Get_At(int aId)
        {
            // Position-based like the indexer, so use GetIdAtIndex to turn an Index into a
            // position. For example, with elements of Index 5, 2 and 7, GetIdAtIndex(7) gives 2,
            // and Get_At(2) returns that element.
            return (RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire)this.List[aId];
        }

        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; ++i)
            {
                if (((RE2020.Extensions.IRT_Data_Generateur)(IRT_Data_Boucle_Solaire)this.List[i]).Index == aIndex)
                    return i;
            }
            // Unlike the two lookups above, a missing Index raises InputDataException here.
            throw new RE2020.Extensions.InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            // An empty wrapper is consumed with Read so the reader ends past it, and the
            // collection stays unchanged.
            if (reader.IsEmptyElement)
            {
                reader.Read();
                return;
            }
            reader.ReadStartElement();
            // Each Deserialize call consumes one whole child element, so the loop walks the
            // siblings until the wrapper's end tag, which ReadEndElement consumes.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                Type tType = null;
                // This tag matches the XmlRoot of RT_Data_Boucle_Solaire_ProdCAD; the extensions
                // manager resolves all other tags.
                if (reader.Name == "Boucle_Solaire_ProdCAD") tType = typeof(RT_Data_Boucle_Solaire_ProdCAD);
                else tType = RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataBoucleSolaireProdCAD(reader.Name);

                if (tType == null)    // L'élément XML lue ne correspond à aucun type connu : levée d'exception.
                    throw new RE2020.Extensions.InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                System.Xml.Serialization.XmlSerializer tSerializer = new System.Xml.Serialization.XmlSerializer(tType);
                // The resolved type must implement IRT_Data_Boucle_Solaire, otherwise this cast
                // throws.
                RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire tBoucle_Solaire = (RE2020.Extensions.Boucle_Solaire.IRT_Data_Boucle_Solaire)tSerializer.Deserialize(reader);
                this.Add(tBoucle_Solaire);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            foreach (IRT_Data_Boucle_Solaire b in this)
            {
                // A serializer built on the runtime type writes each element under that type's own
                // root tag, which ReadXml reads back; no wrapper is written here.
                System.Xml.Serialization.XmlSerializer tSerializer = new System.Xml.Serialization.XmlSerializer(b.GetType());
                tSerializer.Serialize(writer, b);
            }
        }
        /// <summary>
        /// Méthode permettant les configurations personnalisées des données de sérialisation XML de la collection de boucles solaires.
        /// </summary>
        public System.Collections.Generic.Dictionary<System.Type, string> GetCollectionTypes()
        {
            Dictionary<Type, string> dic = new Dictionary<Type, string>();
            dic.Add(typeof(RT_Data_Boucle_Solaire_ProdCAD), "Boucle_Solaire_ProdCAD");
            // Dictionary.Add throws ArgumentException if an extension returns a type already
            // present.
            foreach (KeyValuePair<Type, string> i in RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataBoucleSolaireProdCAD())
                dic.Add(i.Key, i.Value);
            return dic;
        }
    }
}
