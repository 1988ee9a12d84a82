using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.ExtensionsManager.Pool_ExtensionsManager;


namespace RE2020.Entree.Bat
{
	/// <summary>
	/// Classe spécifique de définition de la collection d'espaces tampons
	/// pour les calculs de la RT2012
	/// Cette classe permet notamment de retourner les données de la collection
	/// sous forme de tableaux.
	/// </summary>
	///
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Espace_Tampon_Collection")]
    public class RT_Data_Espace_Tampon_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, IRentaRo_Collection
    {
		#region Méthodes
		/// <summary>
		/// Constructeur de la classe
		/// </summary>
		public RT_Data_Espace_Tampon_Collection()
		{
		}
		
		/// <summary>
		/// Destructeur de la classe
		/// </summary>
		~RT_Data_Espace_Tampon_Collection()
		{
		}

        /// <summary>
        /// Assesseur du composant à l'indice donné
        /// </summary>
        public IRT_Data_Espace_Tampon this[int aIndice]
        {
            // Index here is a position in the list. It is not the element's Index property, which
            // RemoveElementAtIndex and GetIdAtIndex match on.
            get { return ((IRT_Data_Espace_Tampon)List[aIndice]); }
        } //Assesseur du composant à l'indice donné en paramètre
        
		/// <summary>
		/// Méthode permettant d'ajouter un composant à la collection
		/// </summary>
		public void Add(IRT_Data_Espace_Tampon aEspaceTampon) 
		{
			List.Add((object)aEspaceTampon);
		} //Précedure Add

        /// <summary>
        /// Méthode permettant d'effacer un composant de la collection à partir de son index
        /// </summary>
        /// <param name="aIndex">Index de l'élément à retirer</param>
        /// <exception cref="IndexOutOfRangeException">Erreur si l'index n'existe pas dans la collection</exception>
        /// 
        public override void RemoveElementAtIndex(int aIndex)
        {
            // Matches on each element's Index property, not on the list position. Only the first
            // match is removed.
            foreach (IRT_Data_Espace_Tampon _iTampon in this)
            {
                if (_iTampon.Index == aIndex)
                {
                    List.Remove(_iTampon);
                    // Returning right after Remove keeps the enumerator from advancing over a
                    // modified list, which would throw.
                    return;
                }
            }
            // A missing Index throws IndexOutOfRangeException here, while GetIdAtIndex throws
            // InputDataException for the same case.
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Méthode permettant de renvoyer l'indice dans la liste en fonction de l'index
        /// </summary>
        /// <param name="aIndex">Index de l'élément à trouver</param>
        /// <exception cref="RE2020.Extensions.InputDataException">Erreur si l'index n'existe pas dans la collection</exception>
        /// 
        public override int GetIdAtIndex(int aIndex)
        {
            // Converts an element's Index property into its position in the list. The first match
            // wins.
            for (int i = 0; i < this.Count; i++)
            {
                if (((IRT_Data_Espace_Tampon)List[i]).Index == aIndex)
                    return i;
            }
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
        }

        #region Sérialisation dataContract
        public System.Xml.Schema.XmlSchema GetSchema()
        {
            // Returning null follows the IXmlSerializable convention. The schema is never
            // supplied.
            return (null);
        }

        public void ReadXml(System.Xml.XmlReader reader)
        {
            reader.MoveToContent();
            if (reader.IsEmptyElement) { reader.Read(); return; }
            // Consumes the wrapper element, so the loop sees only the children.
            reader.ReadStartElement(); // read the root element          
            // Each pass deserializes one child. Deserialize leaves the reader past that child's
            // end, and the loop stops at the wrapper's end tag.
            while (reader.NodeType == System.Xml.XmlNodeType.Element)
            {
                Type type = null;
                // Built-in element names are checked before the extension lookup, so an extension
                // cannot take over these two names.
                if (reader.Name == "Espace_Tampon_Solarise")
                    type = typeof(RT_Data_Espace_Tampon_Solarise);
                else if (reader.Name == "Espace_Tampon_Non_Solarise")
                    type = typeof(RT_Data_Espace_Tampon_Non_Solarise);
                else
                    type = ExtensionsManager.ObtientTypeDataEspaceTampon(reader.Name);

                // Unknown element names abort the whole read rather than being skipped.
                if (type == null)
                    throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu", reader.Name), this, reader.Name);

                // The type's XmlRoot must equal the element name found here, or Deserialize
                // rejects the element.
                var serializer = new XmlSerializer(type);
                // A deserialized type that does not implement IRT_Data_Espace_Tampon makes this
                // cast throw.
                IRT_Data_Espace_Tampon aDataEspTampon = (IRT_Data_Espace_Tampon)serializer.Deserialize(reader);
                Add(aDataEspTampon);
            }
            reader.ReadEndElement();
        }

        public void WriteXml(System.Xml.XmlWriter writer)
        {
            // Each item is written with a serializer for its runtime type, under its own XmlRoot
            // name. That name is what ReadXml dispatches on.
            foreach (IRT_Data_Espace_Tampon aDataEspTamp in this)
            {
                var serializer = new XmlSerializer(aDataEspTamp.GetType());
                serializer.Serialize(writer, aDataEspTamp);
            }
        }

        /// <summary>
        /// Retourne les types des collections Espace Tampon gérés par cette collection, avec leur type Material correspondant
        /// </summary>
        public Dictionary<Type, string> GetCollectionTypes()
        {
            var result = new Dictionary<Type, string>();
            
            // Values are the XML element names, and they must match the XmlRoot names and the
            // ReadXml branches.
            result.Add(typeof(RT_Data_Espace_Tampon_Solarise), "Espace_Tampon_Solarise");
            result.Add(typeof(RT_Data_Espace_Tampon_Non_Solarise), "Espace_Tampon_Non_Solarise");

            // Dictionary.Add throws ArgumentException if an extension returns a type already
            // listed.
            foreach (var item in ExtensionsManager.ObtientTypesDataEspaceTampon())
                result.Add(item.Key, item.Value);

            return result;
        }
                
        #endregion

        #endregion
    } //Classe RT_Data_Espace_Tampon_Collection
} //Namespace RE2020.Entree.Bat
