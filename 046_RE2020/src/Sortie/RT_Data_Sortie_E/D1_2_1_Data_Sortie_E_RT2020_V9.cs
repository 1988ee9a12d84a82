/*
 * Holds energy-calculation results in a three-level tree that XmlSerializer and COM clients can
 * read: a building object lists its zones, each zone lists its groups, and each group carries
 * scalar results plus two hourly series. Each class creates its collections empty in its
 * constructor, so a new object can be filled by adding to them without first checking for null.
 * Element names in the XML come from the XmlArray and XmlArrayItem attributes. The internal
 * Typologie property on the zone is not public, so XmlSerializer skips it.
 */
#region using

using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Typologie;
using Periodique = RE2020.Sortie.RT_Data_Sortie_Periodique;

#endregion using

namespace RE2020.Sortie.RT_Data_Sortie_E
{
    #region RT_Data_Sortie_Batiment_E
    /// <summary>
    /// Classe de sorties cumulees sur le batiment calculé
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_E.RT_Data_Sortie_Batiment_E")]
    public class RT_Data_Sortie_Batiment_E : RT_Data_Sortie_Base
    {
        #region members
        /// <summary>
        /// Zones of the building, written as a Sortie_Zone_E_Collection element with one
        /// Sortie_Zone_E child per entry.
        /// </summary>
        private List<RT_Data_Sortie_Zone_E> m_Data_Sortie_Zone_E_Collection;
        #endregion members

        #region constructors
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Batiment_E() :
            base()
        {
            m_Data_Sortie_Zone_E_Collection = new List<RT_Data_Sortie_Zone_E>();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_Batiment_E()
        {
            // Runs only when the garbage collector finalizes the object and only clears the field.
            m_Data_Sortie_Zone_E_Collection = null;
        }
        #endregion constructors

        #region properties
        /// <summary>
        /// Liste de zone
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Zone_E", Type = typeof(RT_Data_Sortie_Zone_E))]
        [XmlArray("Sortie_Zone_E_Collection")]
        public List<RT_Data_Sortie_Zone_E> Data_Sortie_Zone_E_Collection
        {
            get { return m_Data_Sortie_Zone_E_Collection; }
            // The setter accepts any list, including null; code that adds zones after a
            // replacement works on the new list, not the one built in the constructor.
            set { m_Data_Sortie_Zone_E_Collection = value; }
        }
        #endregion properties
    }
    #endregion RT_Data_Sortie_Batiment_E

    #region RT_Data_Sortie_Groupe_E

    /// <summary>
    /// Classe resumant les donnees de sortie sur les énergies
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sortie.RT_Data_Sortie_E.RT_Data_Sortie_Groupe_E")]
    public class RT_Data_Sortie_Groupe_E : RT_Data_Sortie_Base
    {
        #region members

        /// <summary>
        /// Hourly series for the group. Because XmlArray is given no name, each is written as an
        /// element named after its property that holds Sortie_Horaire children.
        /// </summary>
        private Periodique.RT_Data_Sortie_Horaire_Collection m_O_Tic_h;
        private Periodique.RT_Data_Sortie_Horaire_Collection m_O_Tic_ref_h;

        #endregion members

        #region constructors

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Groupe_E()
            : base()
        {
            m_O_Tic_h = new Periodique.RT_Data_Sortie_Horaire_Collection();
            m_O_Tic_ref_h = new Periodique.RT_Data_Sortie_Horaire_Collection();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_Groupe_E()
        {
            m_O_Tic_h = null;
            m_O_Tic_ref_h = null;
        }

        #endregion constructors

        #region properties

        /// <summary>
        /// Public read/write values, so XmlSerializer writes each one as its own element; a double
        /// that was never set is written as 0.
        /// </summary>
        public double O_SREF { get; set; }
        public double O_SHAB { get; set; }
        public double O_SU { get; set; }
        public double O_Tic { get; set; }
        public double O_Tic_Ref { get; set; }
        public E_Type_Groupe O_Type_Groupe { get; set; }

        /// <summary>
        /// Température intérieure conventionnelle horaire
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(Periodique.RT_Data_Sortie_Horaire))]
        [XmlArray()]
        public Periodique.RT_Data_Sortie_Horaire_Collection O_Tic_h
        {
            get { return m_O_Tic_h; }
            set { m_O_Tic_h = value; }
        }
        /// <summary>
        /// Température intérieure conventionnelle de référence horaire
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(Periodique.RT_Data_Sortie_Horaire))]
        [XmlArray()]
        public Periodique.RT_Data_Sortie_Horaire_Collection O_Tic_ref_h
        {
            get { return m_O_Tic_ref_h; }
            set { m_O_Tic_ref_h = value; }
        }
        #endregion properties
    }
    #endregion RT_Data_Sortie_Groupe_E

    #region RT_Data_Sortie_Zone_E

    /// <summary>
    /// Classe représentant les structures E en séparant l'ensemble parties colectives et individuelles
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Sorties.RT_Data_Sortie_E.RT_Data_Sortie_Zone_E")]
    public class RT_Data_Sortie_Zone_E : RT_Data_Sortie_Base
    {
        #region members
        /// <summary>
        /// Hourly series kept at zone level, separate from the per-group series in
        /// RT_Data_Sortie_Groupe_E.
        /// </summary>
        private Periodique.RT_Data_Sortie_Horaire_Collection m_Theta_Ext;
        private Periodique.RT_Data_Sortie_Horaire_Collection m_Isr_Horiz;
        /// <summary>
        /// Groups of the zone; this list gives the building, zone and group nesting its last level.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_E> m_Data_Sortie_Groupe_E_Collection;
        #endregion members

        #region constructors
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Sortie_Zone_E() :
            base()
        {
            // All three collections are created here so a fresh zone never exposes null lists to
            // callers or to the serializer.
            m_Data_Sortie_Groupe_E_Collection = new List<RT_Data_Sortie_Groupe_E>();

            m_Theta_Ext = new Periodique.RT_Data_Sortie_Horaire_Collection();
            m_Isr_Horiz = new Periodique.RT_Data_Sortie_Horaire_Collection();

        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Sortie_Zone_E()
        {
            m_Data_Sortie_Groupe_E_Collection = null;

            m_Theta_Ext = null;
            m_Isr_Horiz = null;

        }
        #endregion constructors

        #region properties

        /// <summary>
        /// Tableau de températures extérieures
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(Periodique.RT_Data_Sortie_Horaire))]
        [XmlArray()]
        public Periodique.RT_Data_Sortie_Horaire_Collection Theta_Ext
        {
            get { return m_Theta_Ext; }
            set { m_Theta_Ext = value; }
        }

        /// <summary>
        /// Tableau d'ensoleillements horizontaux
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Horaire", Type = typeof(Periodique.RT_Data_Sortie_Horaire))]
        [XmlArray()]
        public Periodique.RT_Data_Sortie_Horaire_Collection Isr_Horiz
        {
            get { return m_Isr_Horiz; }
            set { m_Isr_Horiz = value; }
        }
        /// <summary>
        /// Liste de groupe
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Groupe_E", Type = typeof(RT_Data_Sortie_Groupe_E))]
        [XmlArray("Sortie_Groupe_E_Collection")]
        public List<RT_Data_Sortie_Groupe_E> Data_Sortie_Groupe_E_Collection
        {
            get { return m_Data_Sortie_Groupe_E_Collection; }
            set { m_Data_Sortie_Groupe_E_Collection = value; }
        }


        /// <summary>
        /// Internal, so XmlSerializer ignores it and callers outside the assembly cannot reach it;
        /// the constructor does not set it, so it stays null until assigned.
        /// </summary>
        internal Typologie_Base Typologie { get; set; }


        #endregion properties

    }
    #endregion RT_Data_Sortie_Zone_E
}
