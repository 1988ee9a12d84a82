/*
 * Abstract base that keeps an integer id and a name behind read-only properties; only derived
 * classes can set m_Id and m_Name, because both fields are protected.
 */
using System;
using System.ComponentModel.Composition;
using RentaRo;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace T5_Lorvolin_PAC_TripleService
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

        public Moteur_Object_Base()
        {
        }

        ~Moteur_Object_Base()
        {
        }
    }
}
