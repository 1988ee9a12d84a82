/*
 * Holds the window-opening airing flows of one element, plus a typed collection of such elements.
 * There are two non-residential flows (occupied and unoccupied), two residential flows (peak and
 * base), and the index of a linked buffer space. The properties read and write protected fields
 * with no checks, so subclasses can also set those fields directly.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RT2012.Entree.Ven
{
    /// <summary>
    /// Naming the class itself in KnownType lets the data-contract serializer accept it where its
    /// base type is declared. AutoDual exposes the class to COM.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Ven.RT_Data_Aeration")]
    [System.Runtime.Serialization.DataContract]
    [System.Runtime.Serialization.KnownType(typeof(RT_Data_Aeration))]
    public class RT_Data_Aeration : RT2012.RT_Data_Objet_Base
    {
        protected Double m_Qv_occ;
        protected Double m_Qv_inocc;
        protected Double m_Qv_pointe;
        protected Double m_Qv_base;
        protected Int32 m_Id_Et;

        [RentaRo.RentaRo_Group("Débits volumiques spécifiques d'aération par ouverture de fenêtre"),
        System.Runtime.Serialization.DataMember,
        RentaRo.RentaRo_Property(Title = "Débit volumique spécifique conventionnel en occupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public Double Qv_occ
        {
            get { return m_Qv_occ; }
            set { m_Qv_occ = value; }
        }

        [System.Runtime.Serialization.DataMember,
        RentaRo.RentaRo_Property(Title = "Débit volumique spécifique conventionnel en inoccupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public Double Qv_inocc
        {
            get { return m_Qv_inocc; }
            set { m_Qv_inocc = value; }
        }

        /// <summary>
        /// Repeats the group title used on Qv_occ, so the residential and non-residential pairs
        /// carry the same group heading.
        /// </summary>
        [RentaRo.RentaRo_Group("Débits volumiques spécifiques d'aération par ouverture de fenêtre"),
        System.Runtime.Serialization.DataMember,
        RentaRo.RentaRo_Property(Title = "Débit volumique spécifique conventionnel en pointe en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public Double Qv_pointe
        {
            get { return m_Qv_pointe; }
            set { m_Qv_pointe = value; }
        }

        [System.Runtime.Serialization.DataMember,
        RentaRo.RentaRo_Property(Title = "Débit volumique spécifique conventionnel en base en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public Double Qv_base
        {
            get { return m_Qv_base; }
            set { m_Qv_base = value; }
        }



        /// <summary>
        /// Id_Et is an index into the list named by the link path projet/batiment/espace_tampon. It
        /// is declared with default 0 and minimum 0, and nothing here checks it against that list.
        /// </summary>
        [RentaRo.RentaRo_GroupAttribute("Connexion avec un Espace Tampon"),
        RentaRo.RentaRo_Link(Title = "Index de l'espace tampon associé", Link = "projet/batiment/espace_tampon"),
        System.Runtime.Serialization.DataMember,
        RentaRo.RentaRo_Property(Value = "0", Min = "0")]
        public Int32 Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }

        public RT_Data_Aeration()
        {
        }

        ~RT_Data_Aeration()
        {
        }

    }

    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Ven.RT_Data_Aeration_Collection")]
    public class RT_Data_Aeration_Collection : RT2012.RT_Data_Base_Collection
    {

        public RT_Data_Aeration_Collection()
        {
        }

        ~RT_Data_Aeration_Collection()
        {
        }

        /// <summary>
        /// Typed indexer that hides the base one. The cast throws InvalidCastException if the
        /// element at that index is of another type.
        /// </summary>
        public new RT_Data_Aeration this[int aIndice]
        {
            get { return (RT_Data_Aeration)List[aIndice]; }
        }

        public void Add(RT_Data_Aeration aAeration)
        {
            List.Add(aAeration);
        }

    }

}
