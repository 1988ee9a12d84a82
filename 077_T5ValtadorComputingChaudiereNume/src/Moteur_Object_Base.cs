/*
 * Abstract base for engine objects: Index and Name are read-only outside, and derived classes fill
 * the protected fields, as the QB-1 engine does in Initialise from its data object.
 */
using RT2012.Extensions;

namespace T5_Valtador_Computing_Chaudiere_Numerique_QB1
{
    internal abstract class Moteur_Object_Base
    {
        protected int m_Id;
        protected string m_Name;

        public int Index
        {
            get { return m_Id; }
        }

        public string Name
        {
            get { return m_Name; }
        }

        public Moteur_Object_Base() { }
        ~Moteur_Object_Base() { }
    }
}
