using RentaRo;
using RT2012.Entree.Ven;
using RT2012.Extensions;
using RT2012;
using RT2012.Typologie;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Entree.Bat
{
    /// <summary>
    ///     Classe pour représenter une zone constituant le bâtiment
    ///     </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Zone")]
    [DataContract]
    [KnownType(typeof(RT_Data_Zone))]
    public class RT_Data_Zone : RT_Data_Objet_Base
    {
        /// <summary>
        /// Holds the zone usage, left at the enum default until set; it is serialized by both the
        /// DataContract and the XML serializers.
        /// </summary>
        private RT_Usage m_Usage;

        /// <summary>
        /// Starts at zero, matching the Min of 0 declared in the property attribute.
        /// </summary>
        private double m_SHON_RT = 0f;

        private E_Is_Rat_l m_is_Rat_l;

        /// <summary>
        /// Null until assigned directly or through Rat_l_DTO; the constructor does not allocate it.
        /// </summary>
        private double[] m_Rat_l;

        /// <summary>
        /// Left at zero by the constructor, although the property attribute declares a default and
        /// minimum of 1.
        /// </summary>
        private int m_NB_logement;

        private double m_Hauteur;

        private double m_Hauteur_Zone;

        private RT_Oui_Non m_Is_Traversant;

        private RT_Data_Groupe_Collection m_Groupe_Collection;

        private RT_Data_Ventilation_Mecanique_Collection m_Ventilation_Mecanique_Collection;

        private RT_Data_Puits_Climatique_Collection m_Puits_Climatique_Collection;

        private RT_Data_Puits_Hydraulique_Collection m_Puits_Hydraulique_Collection;

        /// <summary>
        /// Holds an empty string rather than null and has no accessor in this class.
        /// </summary>
        private string m_FullPathScenario = string.Empty;

        public RT_Data_Zone()
        {
            // Creates the three collections up front so callers can add to them right away; the
            // hydraulic well collection is created lazily by its getter instead.
            m_Groupe_Collection = new RT_Data_Groupe_Collection();
            m_Ventilation_Mecanique_Collection = new RT_Data_Ventilation_Mecanique_Collection();
            m_Puits_Climatique_Collection = new RT_Data_Puits_Climatique_Collection();
        }

        ~RT_Data_Zone()
        {
            // Clears only the references; it does not release the items inside the collections.
            m_Ventilation_Mecanique_Collection = null;
            m_Puits_Climatique_Collection = null;
        }

        /// <summary>
        ///     Type d'usage attribué à la zone
        ///     </summary>
        /// <remarks>
        ///     La fonction à considérer sera directement prise en compte si l'utilisateur à selectionné une méthode de calcul de TBCE2012 officielle, 
        ///     pour les autres méthodes de calcul, il conviendra que l'utilisateur prennent en compte dans son programme que cette variable n'aura d'impact 
        ///     que si la variable n°162 est correctement renseignée.
        ///     </remarks>
        [RentaRo_Group("Fonction")]
        [RentaRo_PropertyAttribute(Title = "Type d'usage de la zone", Value = "0")]
        [DataMember()]
        public RT_Usage Usage
        {
            get
            {
                return this.m_Usage;
            }

            set
            {
                this.m_Usage = value;
            }
        }

        /// <summary>
        ///     Surface definie dans le cadre de la méthode de calcul Th-BCE 2012
        ///     </summary>
        [RentaRo_PropertyAttribute(Title = "Surface SHON au sens de la méthode de calcul Th-BCE 2012", Min = "0", Unit = "m2", Value = "0")]
        [DataMember()]
        public double SHON_RT
        {
            get
            {
                return this.m_SHON_RT;
            }

            set
            {
                this.m_SHON_RT = value;
            }
        }

        /// <summary>
        ///     Definition des ratios des locaux au sens des apports internes
        ///     </summary>
        [RentaRo_PropertyAttribute(Title = "Définition des ratios de surfaces des locaux au sens des apports internes", Value = "0")]
        [DataMember()]
        public E_Is_Rat_l is_Rat_l
        {
            get
            {
                return this.m_is_Rat_l;
            }

            set
            {
                this.m_is_Rat_l = value;
            }
        }

        /// <summary>
        ///     Rapport de la surface en m^2 du local sur la surface de la zone
        ///     </summary>
        [XmlIgnore]
        [RentaRo_PropertyAttribute(Title = "Ratio de surface utile du local sur la surface utile de la zone", Value = "0", Min = "0", Max = "1")]
        [DataMember()]
        public double[] Rat_l
        {
            get
            {
                return this.m_Rat_l;
            }

            set
            {
                this.m_Rat_l = value;
            }
        }

        /// <summary>
        ///     Rapport de la surface en m^2 du local sur la surface de la zone
        ///     </summary>
        [XmlElement("Rat_l")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Rat_l_DTO
        {
            get
            {
                // XmlSerializer cannot write Rat_l directly because it carries XmlIgnore, so the
                // array goes to XML as a single string through this property under the element
                // name Rat_l.
                return new Outils_Data().ConvertDoubleArrayToString(this.Rat_l);
            }

            set
            {
                // Replaces the whole array with the parsed one on read; elements already in the
                // old array are not merged.
                this.Rat_l = new Outils_Data().ConvertStringToDoubleArray(value);
            }
        }

        /// <summary>
        ///     Nombre de Maison Individuelle ou Logement (Variable n°163)
        ///     </summary>
        [RentaRo_PropertyAttribute(Title = "Nombre de logements en maison individuelle ou en bâtiments collectifs d'habitation (N_L au sens de l'arrété)", Value = "1", Min = "1")]
        [DataMember()]
        public int NB_logement
        {
            get
            {
                return this.m_NB_logement;
            }

            set
            {
                this.m_NB_logement = value;
            }
        }

        /// <summary>
        ///     Propriété sur la hauteur entre le point le plus bas de la zone et un point defini à -8m
        ///     </summary>
        [RentaRo_Group("Dimensionnement")]
        [RentaRo_PropertyAttribute(Title = "Difference de hauteur entre le point le plus bas de la zone et le sol", Value = "0", Min = "0", Unit = "m")]
        [DataMember()]
        public double Hauteur
        {
            get
            {
                return this.m_Hauteur;
            }

            set
            {
                this.m_Hauteur = value;
            }
        }

        /// <summary>
        ///     Propriété sur l'écart de hauteurs entre le point le plus bas de la zone et le point le plus haut de la zone
        ///     </summary>
        [RentaRo_Group("Paramètre de circulation d’air")]
        [RentaRo_PropertyAttribute(Title = "Hauteur entre le point le plus bas de la zone et le point le plus haut de la zone", Value = "0", Min = "0", Unit = "m")]
        [DataMember()]
        public double Hauteur_Zone
        {
            get
            {
                return this.m_Hauteur_Zone;
            }

            set
            {
                this.m_Hauteur_Zone = value;
            }
        }

        /// <summary>
        ///     Propriété Booléenne sur l'aspect traversant de la zone
        ///     </summary>
        [RentaRo_PropertyAttribute(Title = "Indicateur sur l'aspect traversant de la zone", Value = "1")]
        [DataMember()]
        public RT_Oui_Non Is_Traversant
        {
            get
            {
                return this.m_Is_Traversant;
            }

            set
            {
                this.m_Is_Traversant = value;
            }
        }

        /// <summary>
        ///     Collection des groupes constituant la zone
        ///     </summary>
        [XmlArrayItem(ElementName = "Groupe", Type = typeof(RT_Data_Groupe))]
        [XmlArray()]
        [DataMember()]
        public RT_Data_Groupe_Collection Groupe_Collection
        {
            get
            {
                return this.m_Groupe_Collection;
            }

            set
            {
                this.m_Groupe_Collection = value;
            }
        }

        /// <summary>
        ///     Collection des systèmes de ventilation mécanique constituant la zone
        ///     </summary>
        public RT_Data_Ventilation_Mecanique_Collection Ventilation_Mecanique_Collection
        {
            get
            {
                return this.m_Ventilation_Mecanique_Collection;
            }

            set
            {
                this.m_Ventilation_Mecanique_Collection = value;
            }
        }

        /// <summary>
        ///     Collection des puits climatiques constituant la zone
        ///     </summary>
        [XmlArrayItem(ElementName = "Puits_Climatique", Type = typeof(RT_Data_Puits_Climatique))]
        [XmlArray()]
        public RT_Data_Puits_Climatique_Collection Puits_Climatique_Collection
        {
            get
            {
                // Recreates the collection if a setter or deserialization left it null, so callers
                // never receive null from this getter.
                if (m_Puits_Climatique_Collection == null)
                    m_Puits_Climatique_Collection = new RT_Data_Puits_Climatique_Collection();

                return this.m_Puits_Climatique_Collection;
            }

            set
            {
                this.m_Puits_Climatique_Collection = value;
            }
        }

        /// <summary>
        ///     Collection des puits hydrauliques constituant la zone
        ///     </summary>
        [XmlArrayItem(ElementName = "Puits_Hydraulique", Type = typeof(RT_Data_Puits_Hydraulique))]
        [XmlArray()]
        public RT_Data_Puits_Hydraulique_Collection Puits_Hydraulique_Collection
        {
            get
            {
                // This field is not set by the constructor, so the first read allocates an empty
                // collection.
                if (m_Puits_Hydraulique_Collection == null)
                    m_Puits_Hydraulique_Collection = new RT_Data_Puits_Hydraulique_Collection();

                return this.m_Puits_Hydraulique_Collection;
            }

            set
            {
                this.m_Puits_Hydraulique_Collection = value;
            }
        }

        /// <summary>
        ///     Typologie de la zone;
        ///     </summary>
        internal Typologie_Base Typologie { get; set; }
    }

    ///<summary>
    ///     Collection de données de zones
    ///     </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Entree.Bat.RT_Data_Zone_Collection")]
    public class RT_Data_Zone_Collection : RT_Data_Base_Collection
    {
        ///<summary>
        ///     Constructeur de la classe
        ///     </summary>
        public RT_Data_Zone_Collection()
        {
        }

        ///<summary>
        ///     Destructeur de la classe
        ///     </summary>
        ~RT_Data_Zone_Collection()
        {
        }

        ///<summary>
        ///     Acces à une data de zone en fonction d'un indice
        ///     </summary>
        public RT_Data_Zone this[int aIndice]
        {
            get
            {
                // Looks up by position in the underlying list, not by the elements' Index
                // property, and throws if aIndice is out of range.
                return ((RT_Data_Zone)this.List[aIndice]);
            }
        }

        ///<summary>
        ///     Ajout d'une data de zone
        ///     </summary>
        public void Add(RT_Data_Zone aZone)
        {
            this.List.Add(aZone);
        }
    }
}
