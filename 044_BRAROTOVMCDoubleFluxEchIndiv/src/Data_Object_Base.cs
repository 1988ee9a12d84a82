/*
 * Base for data objects: it keeps an identifier and a name in protected fields and exposes both as
 * read-write properties, with Name shown under its RentaRo title. The engine copies Index and Name
 * into its own Moteur_Object_Base fields when it converts the data, so later changes here do not
 * reach it.
 */
using System;
using RentaRo;

namespace BRAROTO_VMC_Double_Flux_Ech_Indiv
{
    // Classe Data Base object
    public abstract class Data_Object_Base
    {
        // identifiant
        protected int m_Id;

        // nom
        protected string m_Name;


        #region Constructeur et Destructeur        

        /// <summary>
        /// Constructeur
        /// </summary>
        public Data_Object_Base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~Data_Object_Base()
        {
        }

        #endregion

        #region Accesseurs Publics

        /// <summary>
        /// Nom de l'objet
        /// </summary>
        [RentaRo.RentaRo_Property(Title="Nom de l'objet")]
        public string Name
        {
            get
            {
                return m_Name;
            }
            set
            {
                m_Name = value;
            }
        }

        /// <summary>
        /// Id de l'objet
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

        #endregion
    }
}
