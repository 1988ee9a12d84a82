/*
 * Abstract base for data objects: an index and a name kept in protected fields and exposed through
 * public Index and Name, with Name carrying a RentaRo property attribute.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RentaRo;

namespace Test_Boucle_Solaire_ProdCAD
{
    public abstract class Data_Object_Base
    {
        protected int m_Id;
        protected string m_Name;

        public Data_Object_Base()
            : base()
        { }
        ~Data_Object_Base()
        { }

        [RentaRo_PropertyAttribute(Title = "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }
    }
}
