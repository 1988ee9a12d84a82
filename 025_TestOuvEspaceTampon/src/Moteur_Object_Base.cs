using System;
using RentaRo;


//*****************************************************************************************************
//
// CLASSE VIRTUELLE regroupant les propriétés communes des objets de base ( index et titre )
//******************************************************************************************************
namespace Test_Ouv_Espace_Tampon
{
    // les noms de propriétés sont les intitulés dans les tables éditées
    internal abstract class Moteur_Object_Base
    {
        /// <summary>
        /// Derived classes set these fields directly, because Index and Name expose only getters.
        /// </summary>
        protected int m_Id;
        protected string m_Name;


        /// <summary>
        /// Read-only here. Test_Ouv_Espace_Tampon declares its own Index that reads Data.Index and
        /// hides this one.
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
