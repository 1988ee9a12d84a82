using System;
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.Entree.Gen;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions;

namespace RE2020.Entree.Bat
{     
    /// <summary>
    /// Classe représentant un pont thermique
    /// linéaire
    /// </summary>
    /// <remarks>
    /// Les ponts thermiques seront saisient une seul fois et peuvent servir pour plusieurs zones simultanément. 
    /// 
    /// Les objets(baie, paroi opaque, mur simplifié, mur détaillé, pont thermique linéaire dalle assimilée, 
    /// pont thermique linéaire plancher bas assimilé, pont thermique linéaire simplifié, 
    /// pont thermique linéaire détaillé, pont thermique linéaire dalle assimilée) peuvent 
    /// se rendre masque les uns les autres. 
    /// </remarks>

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Lineaire")]
    [KnownType(typeof(RT_Data_Lineaire))]
    [DataContract]
    [XmlRoot("Lineaire")]
    public class RT_Data_Lineaire: RT_Data_Objet_Base
    {
        #region privé

        /// <summary>
        /// Backing fields for the properties below. Id_Et and Masque_Collection carry no
        /// DataMember, so DataContract serialization leaves them out.
        /// </summary>
        private int m_Id_Et;
        private double m_Ll;
        private double m_Sf_cl;
        private double m_Sf_el;
        private double m_Psil;
        private E_Simplifiee_Detaillee m_Is_Detail_Calcul;

        private Data_Masque_Collection m_Masque_Collection;

        #endregion

        /// <summary>
        /// Type de repartition des déperditions
        /// </summary>
        [RentaRo_GroupAttribute("Répartition")]
        [RentaRo_PropertyAttribute(Title = "Type de répartition des ponts thermiques",Value = "0")]
        [DataMember]
        public E_Simplifiee_Detaillee Is_Detail_Calcul
        {
            get
            {
                return m_Is_Detail_Calcul;
            }
            set
            {
                m_Is_Detail_Calcul = value;
            }
        }

        /// <summary>
        /// Azimut du pont thermique par rapport au sud
        /// </summary>
        protected double m_Alpha;
        /// <summary>
        /// Stored and returned as the nearest multiple of 5°, with Math.Round sending halves to
        /// even: 37 gives 35, 12.5 gives 10, 17.5 gives 20. The getter rounds again so a value put
        /// straight into the protected m_Alpha by a subclass still reads as a multiple of 5. The 0
        /// to 360 range is not enforced here: 358 is stored as 360 and -3 as -5.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Min = "0", Max = "360", Value = "0", Unit = "°")]
        public double Alpha
        {
            get 
            {
                return Math.Round(m_Alpha/5 ,0)*5; 
            }
            set 
            { 
                m_Alpha = Math.Round(value / 5, 0) * 5; 
            }
        }

        /// <summary>
        /// Inclinaison du pont thermique par rapport à l'horizon
        /// </summary>
        protected double m_Beta;
        /// <summary>
        /// Same 5° rounding as Alpha: 92 gives 90, 82.5 gives 80, 87.5 gives 90. The 0 to 180 range
        /// is not enforced here.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale, 180° : horizontal vers le bas)", Min = "0", Max = "180", Value = "0", Unit = "°")]
        public double Beta
        {
            get 
            { 
                return Math.Round(m_Beta/5,0)*5;
            }
            set 
            { 
                m_Beta = Math.Round( value / 5 ,0 )* 5;
            }
        }

        #region PARAMETRES DIMENSIONNELS
        /// <summary>
        /// Longueur du pont thermique 
        /// </summary>
        [RentaRo_GroupAttribute("Dimension")]
        [RentaRo_PropertyAttribute(Title = "Longueur du pont thermique", Min = "0", Value = "0", Unit = "m")]
        [DataMember]
        public double Ll 
        {
            get 
            {
                return m_Ll; 
            }
            set 
            { 
                m_Ll = value; 
            }
        }
        #endregion PARAMETRES DIMENSIONELS

        #region PARAMETRES THERMIQUES
        /// <summary>
        /// Coefficient linéique de transmission thermique 
        /// </summary>
        [RentaRo_GroupAttribute("Paramètres thermiques")]
        [RentaRo_PropertyAttribute(Title = "Coefficient de transmission thermique thermique", Min = "0", Value = "0", Unit = "W/mK")]
        [DataMember]
        public double Psil 
        {
            get
            {
                return m_Psil;
            }
            set
            {
                m_Psil = value;
            }
        }

        #endregion PARAMETRES THERMIQUES
        #region PARAMETRES SOLAIRES
        /// <summary>
        /// Facteur solaire pour le chauffage et la clim
        /// </summary>
        [RentaRo_GroupAttribute("Paramètre solaire")]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire du pont thermiquepour le calcul Th-B et Th-C", Min = "0", Max = "1", Value = "0")]
        [DataMember] 
        public double Sf_cl 
        {
            get 
            {
                return m_Sf_cl; 
            }
            set 
            {
                m_Sf_cl = value; 
            }
        }

        /// <summary>
        /// Facteur solaire pour les autres
        /// </summary>
        [RentaRo_PropertyAttribute(Title = "Facteur solaire du pont thermique pour le calcul Th-D", Min = "0", Max = "1", Value = "0")]
        [DataMember]      
        public double Sf_el 
        {
            get 
            {
                return m_Sf_el;
            }
            set 
            {
                m_Sf_el = value; 
            }
        }
        #endregion PARAMETRES SOLAIRES
        #region ESPACE_TAMPON

        /// <summary>
        /// Numéro de l'espace tampon
        /// </summary>
        [RentaRo_GroupAttribute("Espace tampon")]
        [RentaRo_LinkAttribute(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon")]
        public int Id_Et 
        {
            get 
            {
                return m_Id_Et; 
            }
            set 
            {
                m_Id_Et = value; 
            }
        }

        #endregion

        #region MASQUE

        /// <summary>
        /// Collection des objets masquant
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            // The setter accepts null and replaces the list built by the constructor.
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }

        #endregion
     

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Lineaire()
            : base()
        {
            // Starts with an empty mask list so shading objects can be added without a null check.
            m_Masque_Collection = new Data_Masque_Collection();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Lineaire()
        {
            // Runs only once the object is unreachable, so this has no effect on callers still
            // holding the collection.
            m_Masque_Collection = null;
        }
    }
}
