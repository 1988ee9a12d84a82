/*
 * Holds the index and name shared by data objects; derived classes reach them through the public
 * properties or the protected fields. Name's attribute gives it a display title.
 */
using System;
using RentaRo;
using System.ComponentModel.Composition;
using RT2012.Extensions;



namespace T5_BRINETIX_Generateur_Echangeur_Geocooling
{
    public abstract class Data_Object_Base
    {
        protected int m_Id;


        protected string m_Name;

        // id
        public int Index { get { return m_Id; } set { m_Id = value; }  }

        // Nom
        [RentaRo_Property(Title = "Nom de l'objet")]
        public String Name { get { return m_Name; } set { m_Name = value; } }

        public Data_Object_Base()
        {
        }

        ~Data_Object_Base()
        {
        }

    }
}
