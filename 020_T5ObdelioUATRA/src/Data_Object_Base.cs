/*
 * Two abstract bases that each keep an integer id (starting at 0) and a name in protected fields.
 * Data_Object_Base lets any caller read and write both through Name and Index. Moteur_Object_Base
 * only exposes getters, so only derived classes can change the values, by writing m_Id and m_Name
 * directly.
 */
using System;
using RentaRo;

namespace T5_Obdelio_UAT_RA
{
    /// <summary>
    /// Classe de base des objets (attributs Id et Name)
    /// </summary>
    public abstract class Data_Object_Base
    {
        protected int m_Id = 0;
        protected string m_Name;

        public Data_Object_Base()
        {

        }

        ~Data_Object_Base()
        {

        }

        /// <summary>
        /// nom de l'objet
        /// </summary>
        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name
        {
            set
            {
                m_Name = value;
            }
            get { return m_Name; }
        }

        /// <summary>
        /// Index is the public name for m_Id; derived classes may also write m_Id directly,
        /// bypassing this setter.
        /// </summary>
        public int Index
        {
            get
            {
                return m_Id;
            }
            set
            {
                m_Id = value;
            }
        }
    }

    public abstract class Moteur_Object_Base
    {
        protected int m_Id = 0;
        protected string m_Name;

        /// <summary>
        /// Read-only from outside; subclasses set the value only through the protected m_Id field.
        /// </summary>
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
