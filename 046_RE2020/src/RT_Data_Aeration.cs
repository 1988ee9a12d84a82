using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020;
using RE2020.GARTARADecoration;


namespace RE2020
{
    /// <summary>
    /// Only members marked DataMember are serialized, here the five properties; the protected
    /// fields are reached only through them.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Aeration))]
    public class RT_Data_Aeration : RT_Data_Objet_Base
    {
        #region fields

        /// <summary>
        /// Both flow pairs are stored side by side: occ/inocc for non-residential use and
        /// pointe/base for residential use. Nothing in this class chooses between them.
        /// </summary>
        protected double m_Qv_occ; //!< Ouverture Moyenne en occupation à l'interieur d'une zone considerée comme spécifique ([m3/h]) en non résidentiel 
        protected double m_Qv_inocc; //!< Ouverture Moyenne en inoccupation à l'interieur d'une zone considerée comme spécifique ([m3/h]) en non résidentiel
        protected double m_Qv_pointe; //!< Ouverture Moyenne en pointe à l'interieur d'une zone considerée comme spécifique ([m3/h]) en résidentiel 
        protected double m_Qv_base;  //!< Ouverture Moyenne en base à l'interieur d'une zone considerée comme spécifique ([m3/h]) en résidentiel 
        protected int m_Id_Et; //!< Espace tampon

        #endregion //fields

        /// <summary>
        /// Value = "0" and Min = "0" are declared only in the attribute; the setters store any
        /// value unchecked, negatives included.
        /// </summary>
        [RentaRo_Group("Débits volumiques spécifiques d'aération par ouverture de fenêtre")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel en occupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_occ { get { return m_Qv_occ; } set { m_Qv_occ = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel en inoccupation en non résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_inocc { get { return m_Qv_inocc; } set { m_Qv_inocc = value; } }

        [RentaRo_Group("Débits volumiques spécifiques d'aération par ouverture de fenêtre")]
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel en pointe en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_pointe { get { return m_Qv_pointe; } set { m_Qv_pointe = value; } }

        [DataMember]
        [RentaRo_Property(Title = "Débit volumique spécifique conventionnel en base en résidentiel", Unit = "m3/h", Value = "0", Min = "0")]
        public double Qv_base { get { return m_Qv_base; } set { m_Qv_base = value; } }

        /// <summary>
        /// Id_Et points to a buffer space by index along the linked path; 0 is both its default and
        /// its minimum.
        /// </summary>
        [RentaRo_Group("Connexion avec un Espace Tampon")]
        [RentaRo_Link(Title = "Index de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        [DataMember]
        [RentaRo_Property(Value = "0", Min = "0")]
        public int Id_Et { get { return m_Id_Et; } set { m_Id_Et = value; } }


        /// <summary>
        /// DataContractSerializer does not call this constructor when reading, so no setup belongs
        /// here. Fields read 0 until data or a setter fills them.
        /// </summary>
        public RT_Data_Aeration()
        {
        }

        ~RT_Data_Aeration()
        {
        }
    }

    public class RT_Data_Aeration_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Aeration_Collection()
        {
        }

        ~RT_Data_Aeration_Collection()
        {
        }

        /// <summary>
        /// This hides the base indexer only for callers typed as this collection. The cast throws
        /// InvalidCastException if List holds an element of another type.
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
