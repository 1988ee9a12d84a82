/*
 * Base for engine objects with read-only Index and Name values, which only derived classes can set
 * through m_Id and m_Name. If they are never set, Index is 0 and Name is null.
 */
using System;
using System.Xml.Serialization;

namespace RE2020
{
    public abstract class Moteur_Object_Base
    {
        protected int m_Id;

        public int Index
        {
            get { return m_Id; }
        }

        protected string m_Name;
        public string Name
        {
            get { return m_Name; }
        }

        public Moteur_Object_Base() { }

        ~Moteur_Object_Base() { }
    }
}
