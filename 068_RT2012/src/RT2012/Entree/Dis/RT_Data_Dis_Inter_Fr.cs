/*
 * Holds the cooling-specific inputs of an intergroup distribution network, plus a plain collection
 * of them. The entry class adds the cooling counterparts of the heating entry's values to its
 * RT_Data_Distribution_Intergroupe base: mean linear loss coefficients inside and outside the
 * heated volume, a circulator control mode and a circulator power. Its collection is typed on the
 * concrete class and offers only position-based access and Add.
 */
using System;

using System.Runtime.InteropServices;
using RentaRo;
using RT2012.Extensions;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Dis
{
    /// <summary>
    /// Unlike the heating entry, this class implements no entry interface, so the collection below
    /// holds it by its concrete type.
    /// </summary>
    [System.Runtime.InteropServices.ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Froid")]
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract, KnownType(typeof(RT_Data_Distribution_Intergroupe_Froid))]
    [XmlRoot("Distribution_Intergroupe_Froid")]
    public class RT_Data_Distribution_Intergroupe_Froid : RT_Data_Distribution_Intergroupe
    {
        #region Propriétés

        #region Propriete Umoyen_Vc_Prim_Fr
        /// <summary>
        /// Backing fields default to 0, and the enumeration to its zero value, which matches the
        /// Value = "0" declared on each property.
        /// </summary>
        E_Gest_Circ_2nd m_Gest_Circ_Prim_Fr;
        double m_Pcirc_Prim_Fr;
        double m_Umoyen_Vc_Prim_Fr;
        double m_Umoyen_Hvc_Prim_Fr;

        #endregion

        #region Proprietes du circuit intergroupe
        /// <summary>
        /// The setter stores the value as given; Min = "0" in the attribute is metadata and is not
        /// applied here.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public Double Umoyen_Vc_Prim_Fr
        {
            get { return m_Umoyen_Vc_Prim_Fr; }
            set { m_Umoyen_Vc_Prim_Fr = value; }
        }


        [DataMember]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public Double Umoyen_Hvc_Prim_Fr
        {
            get { return m_Umoyen_Hvc_Prim_Fr; }
            set { m_Umoyen_Hvc_Prim_Fr = value; }
        }


        /// <summary>
        /// Shares the E_Gest_Circ_2nd enumeration with the heating entry's circulator control mode.
        /// </summary>
        [DataMember]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Mode de régulation du circulateur du réseau intergroupe en refroidissement", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_Prim_Fr
        {
            get { return m_Gest_Circ_Prim_Fr; }
            set { m_Gest_Circ_Prim_Fr = value; }
        }

        [DataMember]
        [RentaRo.RentaRo_PropertyAttribute(Title = "Puissance du circulateur du réseau intergroupe en refroidissement", Unit = "W", Value = "0", Min = "0")]
        public Double Pcirc_Prim_Fr
        {
            get { return m_Pcirc_Prim_Fr; }
            set { m_Pcirc_Prim_Fr = value; }
        }
        #endregion		

        #endregion

        #region Méthodes

        #region Cycle de vie
        public RT_Data_Distribution_Intergroupe_Froid()
        {

        }

        ~RT_Data_Distribution_Intergroupe_Froid()
        {
        }
        #endregion

        #endregion

    }

    /// <summary>
    /// This collection does not implement IXmlSerializable or IRentaRo_Collection, so it does not
    /// take part in the name-based dispatch to extension types used by the other collections.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Froid_Collection")]
    public class RT_Data_Distribution_Intergroupe_Froid_Collection : RT_Data_Base_Collection
    {
        #region Méthodes

        #region Cycle de vie
        public RT_Data_Distribution_Intergroupe_Froid_Collection() : base()
        {

        }

        ~RT_Data_Distribution_Intergroupe_Froid_Collection()
        {
        }
        #endregion

        #region Accesseurs
        /// <summary>
        /// Position-based only: the argument is a list position, not the entry's Index property.
        /// </summary>
        public new RT_Data_Distribution_Intergroupe_Froid this[int aIndice]
        {
            get
            {
                return (RT_Data_Distribution_Intergroupe_Froid)List[aIndice];
            }
        }
        #endregion

        /// <summary>
        /// Only the concrete cooling class is accepted, so the cast in the indexer holds for every
        /// entry added through this method.
        /// </summary>
        public void Add(RT_Data_Distribution_Intergroupe_Froid aDistributionIntergroupeFroid)
        {
            List.Add(aDistributionIntergroupeFroid);
        }
        #endregion
    }
}
