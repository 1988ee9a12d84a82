/*
 * Holds buffer spaces of different concrete types behind the IRT_Data_Espace_Tampon interface and
 * does its own XML reading and writing so that each item keeps its concrete type. On write, each
 * item's element name comes from its class's XmlRoot. On read, each element name is mapped back to
 * a type: first the two built-in names, then names supplied by the extensions manager.
 * GetCollectionTypes gives RentaRo the same type-to-name pairing. Items are found either by list
 * position or by their own Index property, which are different things.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Xml.Serialization;

namespace RT2012.Entree.Bat
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Espace_Tampon_Collection")]
    public class RT_Data_Espace_Tampon_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, RentaRo.IRentaRo_Collection
    {
        #region Constructeur/Destructeur

        public RT_Data_Espace_Tampon_Collection()
            : base()
        {
        }

        ~RT_Data_Espace_Tampon_Collection()
        {
        }
        #endregion

        #region Méthodes publiques

        public Extensions.EspaceTampon.IRT_Data_Espace_Tampon this[int aIndice]
        {
            get { return (Extensions.EspaceTampon.IRT_Data_Espace_Tampon)List[aIndice]; }
        }

        public void Add(Extensions.EspaceTampon.IRT_Data_Espace_Tampon aEspaceTampon)
        {
            List.Add(aEspaceTampon);
        }

        /// <summary>
        /// The search uses each element's Index property, not its list position; returning right
        /// after Remove stops the foreach before it steps through the changed list. If nothing
        /// matches, it throws IndexOutOfRangeException.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (Extensions.EspaceTampon.IRT_Data_Espace_Tampon element in this)
            {
                if (element.Index == aIndex)
                {
                    List.Remove(element);
                    return;
                }
            }
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }
        /// <summary>
        /// Retourne l'id de l'element dans la collection possedant l'index passé en paramètre. Renvoi une exception si l'index n'est pas trouvé
        /// </summary>
        /// <param name="aIndex"></param>
        /// <returns></returns>
        public override int GetIdAtIndex(int aIndex)
        {
            // Returns the list position of the first element whose Index equals aIndex; for
            // example, with Index values 5 and 7, aIndex 7 gives 1.
            for (int i = 0; i < this.Count; i++)
            {
                if (((Extensions.EspaceTampon.IRT_Data_Espace_Tampon)List[i]).Index == aIndex)
                    return i;
            }
            throw new Extensions.InputDataException("L'élement d'index " + aIndex + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #endregion Méthodes publiques


        #region IXmlSerializable Members

        public System.Xml.Schema.XmlSchema GetSchema()
        {
            return null;
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            // An empty collection element is consumed so the reader sits past it, and nothing is
            // added.
            if (reader.IsEmptyElement) { reader.Read(); return; }
            reader.ReadStartElement();

            // Each child element is deserialized in turn; the loop stops at the first node that is
            // not an element, normally the closing tag consumed below.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                System.Type objType = null;
                if (reader.Name == "Espace_Tampon_Solarise") objType = typeof(RT_Data_Espace_Tampon_Solarise);
                else if (reader.Name == "Espace_Tampon_Non_Solarise") objType = typeof(RT_Data_Espace_Tampon_Non_Solarise);
                else objType = Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypeDataEspaceTampon(reader.Name);

                // An element name that neither the built-in types nor any extension recognises
                // aborts the whole read.
                if (objType == null)
                    throw new Extensions.InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);
                XmlSerializer ser = new XmlSerializer(objType);
                // Deserialize consumes the whole child element and leaves the reader at the next
                // sibling.
                Extensions.EspaceTampon.IRT_Data_Espace_Tampon newElement = (Extensions.EspaceTampon.IRT_Data_Espace_Tampon)ser.Deserialize(reader);
                this.Add(newElement);
            }
            reader.ReadEndElement();
        }



        /// <summary>
        /// This writes no wrapper of its own; each item's serializer writes a root element named by
        /// that type's XmlRoot, which is the name ReadXml looks for.
        /// </summary>
        public void WriteXml(System.Xml.XmlWriter writer)
        {
            foreach (Extensions.EspaceTampon.IRT_Data_Espace_Tampon item in this)
            {
                XmlSerializer ser = new XmlSerializer(item.GetType());
                ser.Serialize(writer, item);
            }
        }

        #endregion IXmlSerializable Members

        #region IRentaRo_Collection Implementation

        public Dictionary<Type, string> GetCollectionTypes()
        {
            Dictionary<Type, String> lTypes = new Dictionary<Type, String>();

            lTypes.Add(typeof(RT_Data_Espace_Tampon_Solarise), "Espace_Tampon_Solarise");
            lTypes.Add(typeof(RT_Data_Espace_Tampon_Non_Solarise), "Espace_Tampon_Non_Solarise");

            // Dictionary.Add throws ArgumentException if an extension returns a type that is
            // already present.
            foreach (KeyValuePair<Type, String> lKeyValuePair in Extensions.ExtensionsManager.Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataEspaceTampon())
                lTypes.Add(lKeyValuePair.Key, lKeyValuePair.Value);

            return lTypes;
        }

        #endregion IRentaRo_Collection Implementation

    }
}
