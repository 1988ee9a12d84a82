using System;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Collections.Generic;

namespace RE2020
{
	#region Data générique
	// Cette classe pour passage en semi polymorphisme
	/// <summary>
	/// Classe de base pour les données PostTraitement
	/// </summary>
	public abstract class RT_Data_PostTraitement_Base : RT_Data_Objet_Base,	IRT_Data_PostTraitement
	{
		#region Creation Destruction
		/// <summary>
		/// Constructeur de la classe
		/// </summary>
		protected RT_Data_PostTraitement_Base()
		{
		}
		#endregion
	}
	#endregion

	#region Data collection

	/// <summary>
	/// Resolves every element name through OutObjectFactory. There is no built-in fallback name,
	/// unlike the upstream-source collection.
	/// </summary>
	public class RT_Data_PostTraitement_Collection : RT_Data_Base_Collection, System.Xml.Serialization.IXmlSerializable, GARTARADecoration.IRentaRo_Collection
	{
		#region Constructeurs

		public RT_Data_PostTraitement_Collection()
		{
		}
		#endregion

		#region Destructeurs

		~RT_Data_PostTraitement_Collection()  // finalizer
		{
		}

		#endregion

		#region Accesseurs


		/// <summary>
		/// Accès à l'élément s'il existe dans la collection
		/// </summary>
		///
		public IRT_Data_PostTraitement this[int indice]
		{
			// indice is a list position, not the Index property of an element.
			get { return (IRT_Data_PostTraitement)this.List[indice]; }
		}

		/// <summary>
		/// Ajoute un élément PostTraitement dans la collection de post traitement
		/// </summary>
		/// <param name="postTraitementObject">element à ajouter</param>
		public void Add(IRT_Data_PostTraitement postTraitementObject)
		{
			// Keeps at most one item per concrete type. An object whose type is already present is
			// dropped without an error. With an empty list, the loop below would add it anyway, so
			// this branch only exits early.
			if (this.List.Count.Equals(0))
			{
				this.List.Add(postTraitementObject);
				return;
			}

			foreach (IRT_Data_PostTraitement postTraitementType in this.List)
			{
				// Compares exact runtime types, so a subclass counts as different from its base
				// and both can be stored.
				if (postTraitementObject.GetType().Equals(postTraitementType.GetType()))
					return;
			}
			// Because ReadXml adds through this method, a file with two items of the same type
			// keeps only the first of them.
			this.List.Add(postTraitementObject);
		}
		#endregion

		#region Methodes
		/// <summary>
		/// Supprime l'élément d'index spécifié.
		/// </summary>
		/// <param name="itemIndex">L'index de l'élément.</param>
		/// <exception cref="IndexOutOfRangeException">L'élément à l'index spécifié n'existe pas</exception>
		public override void RemoveElementAtIndex(int itemIndex)
		{
			foreach (IRT_Data_PostTraitement elm in this)
			{
				if (elm.Index == itemIndex)
				{
					this.List.Remove(elm);
					return;
				}
			}
			// A missing Index raises IndexOutOfRangeException here, but GetIdAtIndex raises
			// InputDataException.
			throw new IndexOutOfRangeException("L'élement d'index " + itemIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}

		/// <summary>
		/// Retourne la position dans la collection de l'élément d'index spécifié.
		/// </summary>
		/// <param name="itemIndex">L'index de l'élément.</param>
		/// <exception cref="InputDataException">L'élément à l'index spécifié n'existe pas</exception>
		public override int GetIdAtIndex(int itemIndex)
		{
			for (int i = 0; i < this.Count; i++)
			{
				if (((IRT_Data_PostTraitement)this.List[i]).Index == itemIndex)
					return i;
			}

			throw new InputDataException("L'élement d'index " + itemIndex.ToString() + " dans la collection " + this.GetType().ToString() + " n'existe pas");
		}


		#region Reconnaissance des elements via le ObjectFactory
		public System.Xml.Schema.XmlSchema GetSchema()
		{
			return null;
		}

		public void ReadXml(XmlReader reader)
		{
			// Vérifie que l'on a bien un noeud avec contenu
			reader.MoveToContent();
			bool isEmptyElement = reader.IsEmptyElement;
			reader.ReadStartElement();
			if (isEmptyElement)
				return;

			while (reader.NodeType == XmlNodeType.Element)
			{
				// An element whose name the factory does not recognise aborts the read. Items read
				// before it remain in the collection.
				System.Type ObjectType = OutObjectFactory.InstancePartagee.ObtientTypeDataPostTraitement(reader.Name);
				// Vérifie que l'élément est bien un objet_data
				if (ObjectType == null)
					throw new InputDataException(String.Format("L'élément {0} n'est pas reconnu comme un élément Post Traitement", reader.Name));

				System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(ObjectType);

				// Deserialise l'objet data
				IRT_Data_PostTraitement aPostTraitementData = (IRT_Data_PostTraitement)serializer.Deserialize(reader);

				// Ajoute l'type de postTraitement à la collection
				this.Add(aPostTraitementData);
			}
			reader.ReadEndElement();
		}

		public void WriteXml(XmlWriter writer)
		{
			// Parcours de la collection
			foreach (IRT_Data_PostTraitement elem in this)
			{
				// Writing with the runtime type keeps the element name that ReadXml passes to the
				// factory.
				System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(elem.GetType());
				serializer.Serialize(writer, elem);
			}
		}

		/// <summary>
		/// Détermine la liste des type possible à ajouter dans la collection
		/// </summary>
		/// <returns>Un dictionnaire avec en clé le type et en valuer le libelle xml</returns>
		public Dictionary<System.Type, String> GetCollectionTypes()
		{
			Dictionary<System.Type, String> listType = new Dictionary<System.Type, String>();
			
			// The result holds only what the factory returns, so it is empty when the factory
			// lists no types.
			foreach (var item in OutObjectFactory.InstancePartagee.ObtientTypesDataPostTraitement())
			{
                listType.Add(item.Key, item.Value);
            }
			return listType;
		}
		#endregion // Reconnaissance des elements via le ObjectFactory
		#endregion
	}

    #endregion Data collection
}
