/*
 * Collects intergroup distribution entries of the mixed kind and reads and writes them as XML. No
 * built-in entry class is used here: each element tag is resolved to a type through the extensions
 * manager, and GetCollectionTypes lists only extension types. Entries are held through
 * IRT_Data_Distribution_Intergroupe_Mixte and can be found either by list position or by their
 * Index property.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.ExtensionsManager;
using RentaRo;
using RT2012.Extensions;

using System.Xml.Serialization;


namespace RT2012.Entree.Dis
{
    #region Collection

    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Mixte_Collection")]
    public class RT_Data_Distribution_Intergroupe_Mixte_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Méthodes

        #region Cycle de vie
        public RT_Data_Distribution_Intergroupe_Mixte_Collection() : base()
        {

        }

        ~RT_Data_Distribution_Intergroupe_Mixte_Collection()
        {
        }
        #endregion

        #region Accesseurs
        /// <summary>
        /// Casts the entry at a list position; lookups by Index are done with GetElementAtIndex and
        /// GetIdAtIndex below.
        /// </summary>
        public new IRT_Data_Distribution_Intergroupe_Mixte this[int aIndice]
        {
            get
            {
                return (IRT_Data_Distribution_Intergroupe_Mixte)List[aIndice];
            }
        }
        #endregion

        #region Méthodes
        /// <summary>
        /// No check on duplicate Index values is made here; lookups by Index then act on the first
        /// matching entry in list order.
        /// </summary>
        public void Add(IRT_Data_Distribution_Intergroupe_Mixte aDistributionIntergroupeMixte)
        {
            List.Add(aDistributionIntergroupeMixte);
        }

        /// <summary>
        /// Removes the first entry whose Index matches and returns at once, so the foreach never
        /// continues over the changed list.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Intergroupe_Mixte tmpData in this)
            {
                if (tmpData.Index == aIndex)
                {
                    this.List.Remove(tmpData);
                    return;
                }
            }

            // Reached when no entry matches, an empty collection included.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Returns the entry itself rather than its position: with Index values 4 and 8,
        /// GetElementAtIndex(8) returns the second entry, and GetElementAtIndex(5) throws
        /// IndexOutOfRangeException.
        /// </summary>
        public IRT_Data_Distribution_Intergroupe_Mixte GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Intergroupe_Mixte tmpData in this)
            {
                if (tmpData.Index == aIndex)
                    return tmpData;
            }

            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Obtient l'indice de l'élément dans la collection dont la propriété Index est identique à la valeur passée en paramètre
        /// </summary>
        /// <param name="aIndex">Valeur de la propriété Index de l'élément recherché</param>
        /// <returns>L'indice de l'élément</returns>
        /// <exception cref="InputDataException">Lancée si aucun élément ne possède l'index aIndex</exception>
        public override int GetIdAtIndex(int aIndex)
        {
            // Gives the position instead, so GetIdAtIndex(8) returns 1 in the same case; a miss
            // throws InputDataException, not IndexOutOfRangeException.
            for (int tmpIndicePoly = 0; tmpIndicePoly < this.Count; tmpIndicePoly++)
            {
                if (((IRT_Data_Distribution_Intergroupe_Mixte)List[tmpIndicePoly]).Index == aIndex)
                    return tmpIndicePoly;
            }

            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #endregion

        #endregion

        #region Membres de IXmlSerializable

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            // Avance jusqu'au prochain element non vide
            reader.MoveToContent();
            // The empty flag is captured before ReadStartElement, because that call moves the
            // reader past an empty element entirely; returning then avoids looking for an end tag
            // that does not exist.
            bool isEmpty = reader.IsEmptyElement;

            // Passe l'element <Intergroupe_Mixte>
            reader.ReadStartElement();
            if (isEmpty)
                return;

            // Les distributions intergroupe mixte ne peuvent être définies que par le biais des extensions
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                {
                    // Every tag goes to the extensions manager; a null result raises
                    // InputDataException naming the element.
                    Type tmpType = null;

                    // Recherche le type associé à l'element
                    // Element d'extension
                    tmpType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataDistributionIntergroupeMixte(reader.Name);

                    // Le type element n'est pas reconnu
                    if (tmpType == null)
                        throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                    System.Xml.Serialization.XmlSerializer tmpSer = new System.Xml.Serialization.XmlSerializer(tmpType);

                    // Deserialize consumes the whole child element, so the loop condition then
                    // sees the next sibling or the wrapper's end tag; the cast requires the
                    // resolved type to implement the mixed interface.
                    IRT_Data_Distribution_Intergroupe_Mixte tmpData = (IRT_Data_Distribution_Intergroupe_Mixte)tmpSer.Deserialize(reader);
                    // Copie l'élement dans la collection
                    Add(tmpData);
                }
            }

            // Passe l'element </Intergroupe_Mixte>
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // Execute la serialization de chaque element de la collection
            foreach (IRT_Data_Distribution_Intergroupe_Mixte tmpData in this)
            {
                // Each entry is written with its runtime type, so its root element name is the one
                // that type declares.
                System.Xml.Serialization.XmlSerializer tmpSer = new System.Xml.Serialization.XmlSerializer(tmpData.GetType());
                tmpSer.Serialize(writer, tmpData);
            }
        }
        #endregion

        #region Membres de IRentaRo_Collection

        /// <summary>
        /// Holds extension types only, so it is empty when the extensions manager reports none;
        /// Dictionary.Add throws ArgumentException on a repeated type.
        /// </summary>
        public System.Collections.Generic.Dictionary<Type, string> GetCollectionTypes()
        {
            System.Collections.Generic.Dictionary<Type, string> tmpDict = new System.Collections.Generic.Dictionary<Type, string>();

            // Intergroupe Mixte Extensions
            foreach (KeyValuePair<Type, string> tmpKeyValue in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeMixte())
                tmpDict.Add(tmpKeyValue.Key, tmpKeyValue.Value);

            return tmpDict;
        }

        #endregion
    }
    #endregion
}
