/*
 * Abstract base for the data objects, holding an integer index and a name behind read-write
 * properties; the engine copies both into its own fields when it initialises.
 */
using System;

using RentaRo;

namespace T5_Valtador_Computing_Chaudiere_Numerique_QB1
{
    public abstract class Data_Object_Base
    {
        protected int m_Id;
        protected string m_Name;

        public Data_Object_Base() { }
        ~Data_Object_Base() { }

        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        [RentaRo_PropertyAttribute(Title = "Nom de l'objet")]
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
    }
}
