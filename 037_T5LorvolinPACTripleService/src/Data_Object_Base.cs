/*
 * Abstract base that keeps an integer id and a name in protected fields and exposes both as
 * read-write properties, with Name labelled for RentaRo through its RentaRo_Property title.
 */
using System;
using RentaRo;
using System.Xml.Serialization;

namespace T5_Lorvolin_PAC_TripleService
{
    public abstract class Data_Object_Base
    {
        /// <summary>
        /// Id of the system
        /// </summary>
        protected int m_Id;

        /// <summary>
        /// Name of the system
        /// </summary>
        protected string m_Name;

        public Data_Object_Base()
        {
        }

        ~Data_Object_Base()
        {
        }
        
        /// <summary>
        /// Index is the public name for m_Id; it stores whatever it is given, with no range check.
        /// </summary>
        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        [RentaRo_Property(Title="Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
    }
}
