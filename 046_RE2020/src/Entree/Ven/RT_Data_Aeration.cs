/*
 * Holds the window-opening aeration inputs for one element: four specific airflows and the index
 * of a linked buffer space. The flows form a non-residential occupied/unoccupied pair and a
 * residential peak/base pair. Each value is a stored field with no checks or calculations. The
 * RentaRo attributes carry titles, units, minimums and default strings, and [DataMember] marks
 * what a data-contract serializer writes. RT_Data_Aeration_Collection stores these objects in the
 * base collection's List and returns them typed through an indexer.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using RentaRo;
using RentaRo.Extensions;

namespace RE2020.Entree.Ven
{
    #region Données aeration

    [DataContract]
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Aeration")]
    [KnownType(typeof(RT_Data_Aeration))]
    public class RT_Data_Aeration : RE2020.RT_Data_Objet_Base
    {
        public RT_Data_Aeration()
            : base()
        {
        }

        #region "Données d'aération supplémentaires"

        #region "Constantes"

        #endregion

        #region "Variables membres"

        /// <summary>
        /// These are plain stored values. No setter checks the attribute's Min of 0, so a negative
        /// flow is kept as given.
        /// </summary>
        protected double m_Qv_occ;
        protected double m_Qv_inocc;
        protected double m_Qv_pointe;
        protected double m_Qv_base;
     

        protected int m_Id_Et;

        #endregion

        #region "Propriétés"

        /// <summary>
        /// Only the first property of each pair carries the group attribute. Qv_occ and Qv_inocc
        /// are the non-residential pair; Qv_pointe and Qv_base are the residential pair.
        /// </summary>
        [RentaRo_GroupAttribute("Débits volumiques spécifiques d'aération par ouverture de fenêtre")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel en occupation en non résidentiel", Min = "0", Value = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_occ { get { return m_Qv_occ; } set { m_Qv_occ = value; } }

        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel en inoccupation en non résidentiel", Min = "0", Value = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_inocc { get { return m_Qv_inocc; } set { m_Qv_inocc = value; } }

        [RentaRo_GroupAttribute("Débits volumiques spécifiques d'aération par ouverture de fenêtre")]
        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel en pointe en résidentiel", Min = "0", Value = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_pointe { get { return m_Qv_pointe; } set { m_Qv_pointe = value; } }

        [RentaRo_PropertyAttribute(Title = "Débit volumique spécifique conventionnel en base en résidentiel", Min = "0", Value = "0", Unit = "m3/h")]
        [DataMember]
        public double Qv_base { get { return m_Qv_base; } set { m_Qv_base = value; } }

        /// <summary>
        /// This is an index, not an object reference. The Link path names the list it points into,
        /// and 0 is both the declared default and the minimum.
        /// </summary>
        [RentaRo_GroupAttribute("Connexion avec un Espace Tampon")]
        [RentaRo_LinkAttribute(Title = "Index de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        [RentaRo_PropertyAttribute(Min = "0", Value = "0")]
        [DataMember]
        public int Id_Et { get { return m_Id_Et; } set { m_Id_Et = value; } }

        #endregion

        #region "Méthodes"

        #endregion

        #endregion

        #region "Constructeur/Destructeur"

        ~RT_Data_Aeration()
        {

        }

        #endregion
    }

    #endregion

    #region Collection

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Ven.RT_Data_Aeration_Collection")]
    public class RT_Data_Aeration_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Aeration_Collection()
        {
        }

        ~RT_Data_Aeration_Collection()
        {
        }

        public RT_Data_Aeration this[int aIndice]
        {
            // Casts the stored element back to the typed class. An out-of-range index, or an
            // element of another type at that index, makes the call throw.
            get { return (RT_Data_Aeration)List[aIndice]; }
        }

        public void Add(RT_Data_Aeration aAeration)
        {
            // Adds with no check of its own, so the indexer returns items in the order they were
            // added.
            List.Add(aAeration);
        }
    }

    #endregion
}
