/*
 * Holds the input data for an intergroup hot-water distribution network and exports it through MEF
 * as IData_Distribution_Intergroupe_ECS_Extension. It is serialized to XML under the root element
 * Test_Ouv_Distri_Intergp_ECS. The RentaRo attributes attach titles, units, defaults, minimums,
 * groups and link paths to each input. Name and Index come from Data_Object_Base. The list of
 * group distributions is left out of the XML and starts empty.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.ComponentModel.Composition;

using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.EspaceTampon;

namespace Test_Ouv_Distri_Intergp_ECS
{
    /// <summary>
    /// The engine class names this type by its full name in its DataType export metadata, so the
    /// two must be renamed together.
    /// </summary>
    [Export(typeof(IData_Distribution_Intergroupe_ECS_Extension))]
    [XmlRoot("Test_Ouv_Distri_Intergp_ECS")]
    public class Test_Ouv_Distri_Intergp_ECS_Data : Data_Object_Base, IData_Distribution_Intergroupe_ECS_Extension
    {
        /// <summary>
        /// Liste des distributions terminales ECS contenues dans le RT
        /// </summary>
        private List<NORBEMEX_Data_Distribution_Groupe_ECS> m_Dist_Second_ECS_Collection;

        #region Proprietes supplementaires


        /// <summary>
        /// The Value default is the string "0"; an unset enum property also holds its zero value.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Type du réseau de distribution intergroupe ECS", Value = "0")]
        [RentaRo.RentaRo_GroupAttribute("Caractéristiques")]
        public RT_Type_Reseau_ECS Type_Reseau_Intergroupe_ECS { get; set; }

        /// <summary>
        /// Stores only an integer identifier; the Link path tells which project entry it refers to.
        /// </summary>
        [RentaRo.RentaRo_GroupAttribute("Espace tampon")]
        [RentaRo.RentaRo_LinkAttribute(Title = "Identifiant du PCAD associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }

        [RentaRo.RentaRo_LinkAttribute(Title = "Indice de la generation", Link = "projet/generation")]
        [RentaRo.RentaRo_GroupAttribute("Generation")]
        public int Id_Gen { get; set; }

        [RentaRo.RentaRo_LinkAttribute(Title = "Identifiant du PCAD associé", Link = "projet/pcad")]
        public int Id_PCAD { get; set; }

        /// <summary>
        /// The four lengths split the network into looped or traced pipe, inside or outside the
        /// heated volume, each with a minimum of 0.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe bouclé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_vc_prim_bcl_e { get; set; }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe bouclé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_hvc_prim_bcl_e { get; set; }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe tracé en volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_vc_prim_trac_e { get; set; }

        [RentaRo.RentaRo_PropertyAttribute(Title = "Longueur totale du réseau de distribution intergroupe tracé hors volume chauffé", Unit = "m", Value = "0", Min = "0")]
        public double l_hvc_prim_trac_e { get; set; }

        /// <summary>
        /// Expressed in W/mK, so it is a loss per metre of pipe and per kelvin of difference.
        /// </summary>
        [RentaRo.RentaRo_PropertyAttribute(Title = "Coefficient de transfert thermique linéique spécifique de la distribution intergroupe d'ECS", Unit = "W/mK", Value = "0", Min = "0")]
        public double u_prim_e { get; set; }
 
        #endregion // Proprietes supplementaires

        #region Proprietes d'interface

        /// <summary>
        /// Retourne ou définie la liste des distributions terminales ECS contenues dans le RT
        /// </summary>
        [XmlIgnore]
        public List< NORBEMEX_Data_Distribution_Groupe_ECS> Dist_Second_ECS_Collection
        {
            // Returns the list itself, so callers that add to it change this object's contents.
            get { return m_Dist_Second_ECS_Collection; }
            // Accepts any list, including null, which replaces the empty list built by the
            // constructor.
            set { m_Dist_Second_ECS_Collection = value; }
        }
        #endregion // Proprietes d'interface

        #region Constructeurs
        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        public Test_Ouv_Distri_Intergp_ECS_Data()
            : base()
        {
            // Starting with an empty list lets callers add entries without first checking for
            // null.
            m_Dist_Second_ECS_Collection = new List<NORBEMEX_Data_Distribution_Groupe_ECS>();
        }

        /// <summary>
        /// Destructeur de la classe
        /// </summary>
        ~Test_Ouv_Distri_Intergp_ECS_Data()
        {
            // Only drops the reference when the finalizer runs; it does nothing to the items.
            m_Dist_Second_ECS_Collection = null;
        }
        #endregion // Constructeurs
    }
}
