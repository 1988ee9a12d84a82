using RentaRo;
using System;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Xml.Serialization;

namespace Test_Ouv_Prod_Stockage
{
	/// <summary>
	/// Base for serialized settings objects; Name and Index have public setters so XML
	/// serialization can restore them.
	/// </summary>
	public abstract class Data_Object_Base
	{
		protected int m_Id;
		protected string m_Name;

		public Data_Object_Base() { }
		~Data_Object_Base() { }

		/// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
		public string Name
		{
			get { return m_Name; }
			set { m_Name = value; }
		}
		/// <summary>
        /// Index de l'objet
        /// </summary>
		public int Index
		{
			get { return m_Id; }
			set { m_Id = value; }
		}
	}
    /// <summary>
    /// Classe de base pour les objets d'extension RT.
    /// </summary>
    abstract class Moteur_Object_Base
    {
        protected int m_Id;
        protected string m_Name;

        /// <summary>
        /// Index.
        /// </summary>
        public int Index
        {
            get { return m_Id; }
        }

        /// <summary>
        /// Nom du système.
        /// </summary>
        public string Name
        {
            get { return m_Name; }
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        public Moteur_Object_Base() { }

        /// <summary>
        /// Destructeur.
        /// </summary>
        ~Moteur_Object_Base() { }
    }
}
