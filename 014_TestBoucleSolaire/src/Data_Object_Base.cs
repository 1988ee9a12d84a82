using System;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Boucle_Solaire;
using RentaRo;
namespace Test_Boucle_Solaire
{
    // <summary>
    /// Classe de base Data designant les propriétés communes des Objets à gérer
    /// </summary>
    public abstract class Data_Object_Base
    {
        #region Attributs internes =========================
        /// <summary>
        /// Index reads and writes this field; the serializer sees it through the public Index
        /// property, since protected fields are not written.
        /// </summary>
        protected int m_Id;
        protected string m_Name;
        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public Data_Object_Base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~Data_Object_Base()
        {
        }


        /// <summary>
        /// Désignation textuelle (ex "Capteur 2")
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name
        {
            // No check on null or empty; a missing name stays null after loading.
            get { return m_Name; }
            set { m_Name = value; }
        }


        /// <summary>
        /// Index du capeur
        /// </summary>
        public int Index
        {
            // Any integer is accepted here, including negative or duplicate values; nothing in
            // this class keeps indexes unique.
            get { return m_Id; }
            set { m_Id = value; }
        }
    }
}
