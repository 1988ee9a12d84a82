/*
 * Abstract base holding an id and a name that outside code can only read through Index and Name;
 * subclasses set them through the protected fields.
 */
using System;

namespace T5_Obdelio_Ballon_Tampon
{
    abstract class Moteur_Object_Base
    {
        protected int m_Id;
        protected string m_Name;

        public int Index
        {
            get
            {
                return this.m_Id;
            }
        }
        public string Name
        {
            get
            {
                return this.m_Name;
            }
        }

        public Moteur_Object_Base()
        {

        }

        ~Moteur_Object_Base()
        {

        }
    }
}
