/*
 * Abstract base that stores an integer id and a name in protected fields, which subclasses can set
 * directly, and exposes both through read-write properties.
 */
using System;
using System.ComponentModel.Composition;

// RentaRo_PropertyAttribute : Permet de créer des paramétrages spécifiques pour les propriétés 
namespace T5_Obdelio_Ballon_Tampon
{
    public abstract class Data_Object_Base
    {

        protected int m_Id;
        protected string m_Name;

        public Data_Object_Base()
        {
          
        }

        ~Data_Object_Base()
        {

        }

        /// <summary>
        /// The attribute attaches the title "Nom de l'objet" to this property; Index carries no
        /// such attribute.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Nom de l'objet")]
       public string Name
       {
           get
           {
               return this.m_Name;
           }
           set
           {
               this.m_Name = value;
           }
       }

       /// <summary>
       /// Index reads and writes m_Id, so Index and the id are one value.
       /// </summary>
       public int Index
       {
           get
           {
               return this.m_Id;
           }
           set
           {
               this.m_Id = value;
           }
       }
    }
}
