/*
 * Holds mechanical ventilation systems as IRT_Data_Ventilation_Mecanique items. Their concrete
 * types are RT_Data_Ventilation_Mecanique or types supplied by the extensions manager. Items are
 * found either by list position or by the Index property each one carries, and GetIdAtIndex
 * converts an Index into a position. XML reading picks the concrete type from each child element's
 * name. Writing serializes each item by its runtime type, so the element names written must be
 * ones ReadXml can map back.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.ExtensionsManager;
using System.Xml;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RentaRo;

namespace RT2012.Entree.Ven
{
    [ProgId("RT2012.Entree.Ven.RT_Data_Ventilation_Mecanique_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Ventilation_Mecanique_Collection : RT_Data_Base_Collection, RentaRo.IRentaRo_Collection, IXmlSerializable
    {
        #region Protected fields

        #endregion

        #region Constructs

        public RT_Data_Ventilation_Mecanique_Collection()
            : base()
        {

        }
        ~RT_Data_Ventilation_Mecanique_Collection()
        {

        }
        #endregion
        #region Public properties
        public IRT_Data_Ventilation_Mecanique this[int aIndice]
        {
            get
            {
                return (IRT_Data_Ventilation_Mecanique)this.List[aIndice];
            }
        }

        #endregion
        #region Public function

        public void Add(IRT_Data_Ventilation_Mecanique aVentilationMecanique)
        {
            this.List.Add(aVentilationMecanique);
        }


        #endregion

         # region Autre
        /// <summary>
        /// Searches by each item's Index value, not by position, and removes the first match.
        /// Returning straight after List.Remove keeps the loop from advancing over a changed list.
        /// A value with no match throws IndexOutOfRangeException.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Ventilation_Mecanique aUneZone in this)
            {
                if (aUneZone.Index == aIndex)
                {
                    List.Remove(aUneZone);
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }


        /// <summary>
        /// Same search without removal: with Index values 5, 2 and 9 stored in that order, an
        /// argument of 9 returns the third item.
        /// </summary>
        public IRT_Data_Ventilation_Mecanique GetElementAtIndex(int aIndex)
        {
            foreach (IRT_Data_Ventilation_Mecanique aUneZone in this)
            {
                if (aUneZone.Index == aIndex) return aUneZone;
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }


        public IRT_Data_Ventilation_Mecanique Get_At(int aId)
        {
            return (IRT_Data_Ventilation_Mecanique)List[aId];
        }
        /// <summary>
        /// Maps an Index value to its list position: for stored values 5, 2 and 9, an argument of 9
        /// returns 2. A miss here throws InputDataException instead of IndexOutOfRangeException.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Ventilation_Mecanique)this.List[i]).Index == aIndex) return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        #endregion
        #region " IXmlSerializable "
        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return (null);
        }

        public void  ReadXml(XmlReader reader)
        {
 	        reader.MoveToContent();
            // An empty element has no children. Reading past it and returning leaves the
            // collection unchanged, and the items read below are appended without clearing
            // existing ones.
            if (reader.IsEmptyElement)
            {
                reader.Read();
                return;
            }
            reader.ReadStartElement();
            // Each Deserialize call consumes one whole child element, so the loop runs until the
            // reader reaches a non-element node, normally the parent's end tag consumed below.
            while (reader.NodeType == XmlNodeType.Element)
            {
                System.Type aT = null;
                // The name Ventilation_Mecanique maps to the built-in type, and any other name
                // goes to the extensions manager. An unknown name yields null and stops reading
                // with an InputDataException that names the element.
                if (reader.Name == "Ventilation_Mecanique")  aT = typeof(RT_Data_Ventilation_Mecanique);
                else
                    aT = RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataVentilationMecanique(reader.Name);
                if (aT == null) throw new InputDataException(string.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                XmlSerializer serializerZone = new XmlSerializer(aT);
                IRT_Data_Ventilation_Mecanique aU = (IRT_Data_Ventilation_Mecanique)serializerZone.Deserialize(reader);
                this.Add(aU);
            }
            reader.ReadEndElement();
        }


        /// <summary>
        /// Adds no wrapper of its own; each item goes out under the root name that XmlSerializer
        /// derives from the item's runtime type.
        /// </summary>
        public void WriteXml(XmlWriter writer)
        {
            foreach (IRT_Data_Ventilation_Mecanique aUneVentilation in this)
            {
                XmlSerializer aSerializer = new XmlSerializer(aUneVentilation.GetType());
                aSerializer.Serialize(writer, aUneVentilation);
            }
        }


        #endregion

        /// <summary>
        /// Maps each concrete item type to its element name, with the built-in type first.
        /// Dictionary.Add throws if an extension returns a type that is already present.
        /// </summary>
        public Dictionary<Type,string> GetCollectionTypes()
        {
            Dictionary<Type, string> aDictionnaireRetour = new Dictionary<Type, string>();
            aDictionnaireRetour.Add(typeof(RT_Data_Ventilation_Mecanique), "Ventilation_Mecanique");
            foreach (KeyValuePair<Type, string> aUnExtensionData in RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataVentilationMecanique())
                aDictionnaireRetour.Add(aUnExtensionData.Key, aUnExtensionData.Value);
            return aDictionnaireRetour;
        }
    }
}
