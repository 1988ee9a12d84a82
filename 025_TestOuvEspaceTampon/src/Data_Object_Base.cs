using System;
using RentaRo;


//*****************************************************************************************************
//
// CLASSE VIRTUELLE regroupant les propriétés communes des objets de base ( index et titre )
//******************************************************************************************************
namespace Test_Ouv_Espace_Tampon
{
    // les noms de propriétés sont les intitulés dans les tables éditées
    public abstract class Data_Object_Base  
    {
        protected int m_Id;
        protected string m_Name;
        public Data_Object_Base()
        {
        }

        ~Data_Object_Base()
        {

        }


        /// <summary>
        /// The Title text is the heading this property gets in the edited tables.
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }

        /// <summary>
        /// Stored in m_Id. Derived classes can read or replace it through the protected field.
        /// </summary>
        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

    }
}
