using System;
using RT2012.Extensions;
using RentaRo;

namespace BRAROTO_GenerateurThermodynamiqueDoubleService
{
  //The Data_object_base class must be inherited by all objects that are part of the response or the input
  //of Choose! (and are therefore parameters of the methods shared by the subassemblies of Chose!)
  public abstract class Data_Object_Base
	{

		/// <summary>
		/// Index and Name are plain get/set wrappers over these fields, so a derived class writing
		/// m_Id or m_Name directly changes what Index and Name return.
		/// </summary>
		protected int m_Id;
		protected string m_Name;

		// <summary>
		// "Constructeur" par défaut
		// </summary>
		public Data_Object_Base()
		{
		}

		// <summary>
		// "Destructeur"
		// </summary>
		~Data_Object_Base()
		{
		}

// Pour toutes les Données
    #region ------ Appel des Données par Arbalion- Choose ------
    // ID (Index) unique de chaque ensemble, valeur entrée automatiquement par Arbalion
		public int Index
		{
			// No range or uniqueness check is made here; the value stored is returned unchanged.
			get { return m_Id; }
			set { m_Id = value; }
		}
		// Nom de chaque ensemble entré par l'utilisateur
    [RentaRo_Property(Title = "Nom de l'objet")]
    public String Name
		{
			get { return m_Name; }
			set { m_Name = value; }
    }
               #endregion ------ Appel des Données par Arbalion- Choose ------
	}
}
