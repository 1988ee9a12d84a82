/*
 * Holds the heating-specific inputs of an intergroup distribution network, plus a collection of
 * such entries that reads and writes itself as XML. The entry class adds four values to its
 * RT_Data_Distribution_Intergroupe base: mean linear loss coefficients for the parts of the
 * network inside and outside the heated volume, a circulator control mode and a circulator power.
 * The collection stores entries through the interface, so extension types can sit beside the
 * built-in class. ReadXml picks each element's type from its tag name, checking the built-in name
 * first and then the extensions manager, and WriteXml serializes each entry with its runtime type.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.ExtensionsManager;
using RentaRo;
using RT2012.Extensions;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Dis
{
    [System.Runtime.InteropServices.ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Chaud")]
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract, KnownType(typeof(RT_Data_Distribution_Intergroupe_Chaud))]
    [XmlRoot("Distribution_Intergroupe_Chaud")]
    public class RT_Data_Distribution_Intergroupe_Chaud : RT_Data_Distribution_Intergroupe, IRT_Data_Distribution_Intergroupe_Chaud
    {
        #region Propriétés

        #region Propriete Umoyen_Vc_Prim_Ch
        /// <summary>
        /// Backing fields start at their defaults, 0.0 for the doubles and the zero value of the
        /// enumeration, which matches the Value = "0" given in each property's RentaRo attribute.
        /// </summary>
        E_Gest_Circ_2nd m_Gest_Circ_Prim_Ch;
        double m_Pcirc_Prim_Ch;
        double m_Umoyen_Vc_Prim_Ch;
        double m_Umoyen_Hvc_Prim_Ch;

        #endregion

        #region Propriete de circuit intergroupe
        /// <summary>
        /// The RentaRo attribute carries title, unit, default and minimum as metadata; the setter
        /// stores whatever it is given, so Min = "0" is not applied here.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        [DataMember]
        public Double Umoyen_Vc_Prim_Ch
        {
            get { return m_Umoyen_Vc_Prim_Ch; }
            set { m_Umoyen_Vc_Prim_Ch = value; }
        }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        [DataMember]
        public Double Umoyen_Hvc_Prim_Ch
        {
            get { return m_Umoyen_Hvc_Prim_Ch; }
            set { m_Umoyen_Hvc_Prim_Ch = value; }
        }

        /// <summary>
        /// Uses the E_Gest_Circ_2nd enumeration, the same type the cooling entry uses for its
        /// circulator control mode.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Mode de régulation du circulateur du réseau intergroupe en chauffage", Value = "0")]
        [DataMember]
        public E_Gest_Circ_2nd Gest_Circ_Prim_Ch
        {
            get { return m_Gest_Circ_Prim_Ch; }
            set { m_Gest_Circ_Prim_Ch = value; }
        }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Puissance du circulateur du réseau intergroupe en chauffage", Unit = "W", Value = "0", Min = "0")]
        [DataMember]
        public Double Pcirc_Prim_Ch
        {
            get { return m_Pcirc_Prim_Ch; }
            set { m_Pcirc_Prim_Ch = value; }
        }
        #endregion

        #endregion


        #region Méthodes

        #region Cycle de vie
        public RT_Data_Distribution_Intergroupe_Chaud()
        {

        }

        ~RT_Data_Distribution_Intergroupe_Chaud()
        {
        }
        #endregion

        #endregion
    }

    #region Collection


    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Chaud_Collection")]
    public class RT_Data_Distribution_Intergroupe_Chaud_Collection : RT_Data_Base_Collection, IXmlSerializable, IRentaRo_Collection
    {
        #region Methodes

        public RT_Data_Distribution_Intergroupe_Chaud_Collection() : base()
        {

        }
        ~RT_Data_Distribution_Intergroupe_Chaud_Collection()
        {
        }

        /// <summary>
        /// Hides the base indexer and casts the stored entry to the interface; the argument is a
        /// position in the list, not the entry's Index property used by the lookup methods below.
        /// </summary>
        public new IRT_Data_Distribution_Intergroupe_Chaud this[int aIndice]
        {
            get
            {
                return (IRT_Data_Distribution_Intergroupe_Chaud)List[aIndice];
            }
        }

        /// <summary>
        /// Accepts any implementation of the interface, which is how ReadXml stores extension
        /// entries beside the built-in class; no check is made for a duplicate Index.
        /// </summary>
        public void Add(IRT_Data_Distribution_Intergroupe_Chaud aDistributionIntergroupeChaud)
        {
            List.Add(aDistributionIntergroupeChaud);
        }

        /// <summary>
        /// Looks entries up by their Index property, not by position: with entries whose Index
        /// values are 3 and 7, RemoveElementAtIndex(7) removes the second one. Only the first match
        /// is removed, and returning right after the removal keeps the foreach from moving on over
        /// the changed list.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Distribution_Intergroupe_Chaud tmpData in this)
            {
                if (tmpData.Index == aIndex)
                {
                    this.List.Remove(tmpData);
                    return;
                }
            }

            // Reached only when no entry carries the requested Index, an empty collection
            // included; this throws IndexOutOfRangeException, whereas GetIdAtIndex throws
            // InputDataException for the same case.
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
            // Linear scan that returns the list position of the first entry whose Index matches;
            // with Index values 3 and 7, GetIdAtIndex(7) returns 1.
            for (int tmpIndicePoly = 0; tmpIndicePoly < this.Count; tmpIndicePoly++)
            {
                if (((IRT_Data_Distribution_Intergroupe_Chaud)List[tmpIndicePoly]).Index == aIndex)
                    return tmpIndicePoly;
            }

            throw new InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #endregion

        #region Membres de IXmlSerializable

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            // IXmlSerializable implementations return null here; the XML shape is defined by
            // ReadXml and WriteXml alone.
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            // Avance jusqu'au prochain element non vide
            reader.MoveToContent();
            // An empty wrapper element has no end tag for ReadEndElement to consume, so it is read
            // past with Read and the collection is left unchanged.
            if (reader.IsEmptyElement) { reader.Read(); return; }

            // Passe l'element <Intergroupe_Chaud>
            reader.ReadStartElement();

            // Each pass deserializes one child element, and the serializer moves the reader past
            // it, so the loop ends at the first node that is not an element, normally the
            // wrapper's end tag.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                {
                    Type tmpType = null;

                    // Recherche le type associé à l'element
                    // Element RT2012
                    if (reader.Name == "Distribution_Intergroupe_Chaud")
                        tmpType = typeof(RT_Data_Distribution_Intergroupe_Chaud);
                    else      // Element d'extension
                        tmpType = Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataDistributionIntergroupeChaud(reader.Name);

                    // Le type element n'est pas reconnu
                    if (tmpType == null)
                        throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                    // A serializer is built for the resolved type on every element; Deserialize
                    // expects the element name to match that type's XML root, which for the
                    // built-in class is its XmlRoot name.
                    System.Xml.Serialization.XmlSerializer tmpSer = new System.Xml.Serialization.XmlSerializer(tmpType);

                    // The cast throws InvalidCastException if the type resolved for the name does
                    // not implement IRT_Data_Distribution_Intergroupe_Chaud.
                    IRT_Data_Distribution_Intergroupe_Chaud tmpData = (IRT_Data_Distribution_Intergroupe_Chaud)tmpSer.Deserialize(reader);
                    // Copie l'élement dans la collection
                    Add(tmpData);
                }
            }

            // Passe l'element </Intergroupe_Chaud>
            reader.ReadEndElement();

        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // Execute la serialization de chaque element de la collection
            foreach (IRT_Data_Distribution_Intergroupe_Chaud tmpData in this)
            {
                // Using the runtime type rather than the interface makes each entry write its own
                // root element, so the built-in class is written under the tag that ReadXml maps
                // back to it.
                System.Xml.Serialization.XmlSerializer tmpSer = new System.Xml.Serialization.XmlSerializer(tmpData.GetType());
                tmpSer.Serialize(writer, tmpData);
            }
        }
        #endregion

        #region Membres de IRentaRo_Collection

        /// <summary>
        /// Maps each type the collection can hold to its XML element name, the built-in type first
        /// and then the extension types; Dictionary.Add throws ArgumentException if the extensions
        /// manager returns a type that is already present.
        /// </summary>
        public System.Collections.Generic.Dictionary<Type, string> GetCollectionTypes()
        {
            System.Collections.Generic.Dictionary<Type, string> tmpDict = new System.Collections.Generic.Dictionary<Type, string>();
            // Intergroupe Chaud RT
            tmpDict.Add(typeof(RT_Data_Distribution_Intergroupe_Chaud), "Distribution_Intergroupe_Chaud");

            // Intergroupe Chaud Extensions
            foreach (KeyValuePair<Type, string> tmpKeyValue in Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionIntergroupeChaud())
                tmpDict.Add(tmpKeyValue.Key, tmpKeyValue.Value);

            return tmpDict;
        }

        #endregion
    }
    #endregion
}
