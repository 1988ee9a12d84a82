/*
 * Abstract base for engine objects with a read-write Index but a read-only Name, so only derived
 * classes can set m_Name.
 */
using System;

namespace Test_Boucle_Solaire_ProdCAD
{
    abstract class Moteur_Object_Base
    {
        protected int m_Id;
        protected string m_Name;

        public int Index
        {
            get { return m_Id; }
            set { m_Id = value; }
        }

        public string Name
        {
            get { return m_Name; }
        }

        public Moteur_Object_Base()
            : base()
        {
        }
        ~Moteur_Object_Base()
        {
        }
    }
}
