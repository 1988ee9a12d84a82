using System;
using exchange = RentaRo.RentaRo_Export_Import;
using extensions = RE2020.Extensions;
using typologie = RE2020.Typologie;
using RE2020.Extensions;
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.Entree.Ven;
using System.Runtime.InteropServices;
using System.Diagnostics.CodeAnalysis; 
using RE2020.CCTP.DataSet;
using NWC = RE2020.Exports.AddNewWorks;
using RE2020.NonRegDaily;


namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Zone élémentaire au sens de la RT2012.
    /// Hypothèse : Une zone ne concerne qu'un seul type d'usage (résidentiel OU tertiaire). 
    /// En cas de dualité d'usage, prendre en compte chaque catégorie d'usage dans une zone distincte
    /// 
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Zone")]
    [DataContract()]
    [KnownType(typeof(RT_Data_Zone))]
    public class RT_Data_Zone : RT_Data_Objet_Base
    {
        #region Members
        private RT_Data_Groupe_Collection m_Groupe_Collection;
        private extensions.RT_Usage m_Usage;
        private int m_NB_logement;
        private RT_Data_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Collection;
        private RT_Data_Puits_Climatique_Collection m_Puits_Climatique_Collection;
        private RT_Data_Puits_Hydraulique_Collection m_Puits_Hydraulique_Collection;
        private RT_Oui_Non m_Is_Traversant;

        /// <summary>
        /// Différence de hauteur entre le point le plus bas de la zone et le sol
        /// </summary>
        private double m_Hauteur;
        private double m_Hauteur_Zone;

        /// <summary>
        /// Répertoire complet du fichier contenant la description des scénarios d'occupation ou la puissance totale des apports internes
        /// </summary>
        private string m_FullPathScenario = string.Empty;
        #endregion

        #region constructor Destructor
        // Constructeur par défaut de la classe RT_Data_Zone

        public RT_Data_Zone()
            : base()
        {
            // Only these collections are created here. Their getters return the stored value as
            // is, so setting null leaves them null. The two Puits collections are instead
            // recreated by their getters on first read.
            m_Groupe_Collection = new RT_Data_Groupe_Collection();
            m_Ventilation_Mecanique_Collection = new RT_Data_Ventilation_Mecanique_Collection();
            m_Puits_Climatique_Collection = new RT_Data_Puits_Climatique_Collection();
        }
        /// <summary>
        /// Only drops references; no unmanaged resource is held or released.
        /// </summary>
        ~RT_Data_Zone()
        {
            m_Ventilation_Mecanique_Collection = null;
            m_Puits_Climatique_Collection = null;
        }
        #endregion constructor Destructor

        #region Properties
        /// <summary>
        /// Type d’usage de la zone
        /// </summary>
        [RentaRo_GroupAttribute("Fonction")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Type d'usage de la zone", Value="0")]
        public RT_Usage Usage
        {
                get
                {
                    return m_Usage;
                }
                set
                {
                    m_Usage = value;
                }
        }

        /// <summary>
        /// Nombre total d'occupants de la zone
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Nombre total d'occupants de la zone", Value = "0")]
        public double Nocc { get; set; }

        /// <summary>
        /// Le nombre de logements en maison individuelle ou en bâtiments collectifs d'habitation (N_L au sens de l'arrété)
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Nombre de logements en maison individuelle ou en bâtiments collectifs d'habitation (N_L au sens de l'arrété)", Value = "1", Min = "1")]
        public int NB_logement
        {
            get
            {
                return m_NB_logement;
            }
            // Stores any value. The attribute declares default "1" and Min "1", but the field
            // starts at 0 until it is set, and nothing here checks the minimum.
            set
            {
                m_NB_logement = value;
            }
        }

        /// <summary>
        /// Difference de hauteur entre le point le plus bas de la zone et le sol
        /// </summary>
        [RentaRo_GroupAttribute("Dimensionnement")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Difference de hauteur entre le point le plus bas de la zone et le sol", Unit = "m", Value = "0", Min = "0")]
        public double Hauteur
        {
            get
            {
                return m_Hauteur;
            }
            // No check against the declared Min "0", so a negative height is stored as given.
            set
            {
                m_Hauteur = value;
            }
        }

        /// <summary>
        /// Hauteur entre le point le plus bas de la zone et le point le plus haut de la zone
        /// </summary>
        [RentaRo_GroupAttribute("Paramètre de circulation d’air")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Hauteur entre le point le plus bas de la zone et le point le plus haut de la zone", Unit = "m", Value = "0", Min = "0")]
        public double Hauteur_Zone
        {
            get
            {
                return m_Hauteur_Zone;
            }
            set
            {
                m_Hauteur_Zone = value;
            }
        }

        /// <summary>
        /// The attribute declares default "1", but the field holds the enum's zero value until it
        /// is assigned.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Indicateur sur l'aspect traversant de la zone", Value = "1")]
        public RT_Oui_Non Is_Traversant
        {
            get
            {
                return m_Is_Traversant;
            }
            set
            {
                m_Is_Traversant = value;
            }
        }

        /// <summary>
        /// donnée de type "RT_Data_Groupe_Collection"
        /// </summary>
        [XmlArrayItem("Groupe", typeof(RT_Data_Groupe))]
        [XmlArray]
        [DataMember()]
        public RT_Data_Groupe_Collection Groupe_Collection
        {
            // Under XmlSerializer the items are written as "Groupe" elements inside the array
            // element. Being a DataMember, it is also part of the data contract.
            get
            {
                return m_Groupe_Collection;
            }
            set
            {
                m_Groupe_Collection = value;
            }
        }

        /// <summary>
        /// 1 ventilation mécanique par bat/zone
        /// </summary>
        public RT_Data_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection
        {
            get
            {
                return m_Ventilation_Mecanique_Collection;
            }
            set
            {
                m_Ventilation_Mecanique_Collection = value;
            }
        }

        [XmlArrayItem("Puits_Climatique", typeof(RT_Data_Puits_Climatique))]
        [XmlArray]
        public RT_Data_Puits_Climatique_Collection Puits_Climatique_Collection
        {
            get
            {
                // Created on demand, so readers never get null, even after a null was set or the
                // constructor-created instance was dropped.
                if(m_Puits_Climatique_Collection == null)
                    m_Puits_Climatique_Collection = new RT_Data_Puits_Climatique_Collection();
                return m_Puits_Climatique_Collection;
            }
            set
            {
                m_Puits_Climatique_Collection = value;
            }
        }

        [XmlArrayItem("Puits_Hydraulique", typeof(RT_Data_Puits_Hydraulique))]
        [XmlArray]
        public RT_Data_Puits_Hydraulique_Collection Puits_Hydraulique_Collection
        {
            get
            {
                // Unlike the climatic wells, this collection is not created in the constructor. It
                // exists only once the getter runs.
                if (m_Puits_Hydraulique_Collection == null)
                    m_Puits_Hydraulique_Collection = new RT_Data_Puits_Hydraulique_Collection();
                return m_Puits_Hydraulique_Collection;
            }
            set
            {
                m_Puits_Hydraulique_Collection = value;
            }
        }

        /// <summary>
        /// Internal, so XmlSerializer ignores it. It is not a DataMember either, so it never leaves
        /// the object.
        /// </summary>
        internal typologie.Typologie_Base Typologie { get; set; }
        #endregion
    }
}
