using System;
using System.Runtime.InteropServices;
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.Entree.Gen;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// Classe représentant une paroi opaque.
    /// </summary>
    /// <remarks>
    /// Les parois opaques seraont saisies une seul fois et peuvent servir pour plusieurs zones simultanément. Elles peuvent également peuvent se rendre masque les uns les autres. Elles sont portées par un des plans suivant :
    /// - x = 0
    /// - y = 0
    /// - z = 0
    /// - x = Lx
    /// - y = Ly
    /// - z = Lz    
    /// </remarks>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Bat.RT_Data_Paroi_Opaque")]
    [KnownType(typeof(RT_Data_Paroi_Opaque))]
    [DataContract]
    [XmlRoot("Paroi_Opaque")]
    public class RT_Data_Paroi_Opaque: RT_Data_Objet_Base, IRT_Data_Paroi_Opaque
    {
        /// <summary>
        /// Azimut de la paroi par rapport au sud, vers l'ouest
        /// </summary>
        protected double m_Alpha; // Calcul pour éviter l'erreur IEEE
        /// <summary>
        /// Rounded to the nearest multiple of 5° on both set and get, so the value read is always a
        /// whole multiple of 5, which a double holds exactly. Halves round to even: 22.5 gives 20,
        /// 27.5 gives 30, and 47.6 gives 50. The 0 to 360 range is not enforced here: 359 is stored
        /// as 360.
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Orientation")]
        [RentaRo_PropertyAttribute(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Min = "0", Max = "360", Value = "0", Unit = "°")]
        public double Alpha
        {
            get { return Math.Round(m_Alpha / 5, 0) * 5; }
            set { m_Alpha = Math.Round(value / 5, 0) * 5; }
        }

        /// <summary>
        /// Inclinaison de la paroi par rapport à l'horizon
        /// </summary>
        protected double m_Beta; // Calcul pour éviter l'erreur IEEE
        /// <summary>
        /// Same rounding as Alpha, and the 0 to 180 range is not enforced here either. Setting Beta
        /// does not update Type_Paroi_Inclk, so a 90° wall can still carry a horizontal type until
        /// that is set too.
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale, 180° : horizontale vers le bas)", Min = "0", Max = "180", Value = "0", Unit = "°")]
        public double Beta
        {
            get { return Math.Round(m_Beta / 5, 0) * 5; }
            set 
            {
                m_Beta = Math.Round(value / 5, 0) * 5;
            }
        }

        // Surface paroi
        /// <summary>
        /// Surface de la paroi i
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Surface de la paroi", Min = "0", Value = "0", Unit = "m²")]
        public double Ak { get; set; }

        // Type de paroi
        /// <summary>
        /// Type de la paroi
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Type de paroi")]
        [RentaRo_PropertyAttribute(Title = "Type de paroi, 1 : paroi verticale, 2 : paroi horizontale flux ascendant, 3 : paroi horizontale flux descendant", Value = "1")]
        public E_Type_Paroi_Inclk Type_Paroi_Inclk { get; set; }

        /// <summary>
        /// Coefficient de transmission thermique de la paroi opaque i
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Coefficient de transmission thermique de la paroi opaque pour l'inclinaison definie ci-dessus", Min = "0", Value = "0", Unit = "W/m²K")]
        public double Uk { get; set; }


        /// <summary>
        /// Facteur solaire non végétalisé
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Facteurs solaires")]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire de la paroi opaque non végétalisée pour le calcul Th-B et Th-C", Min = "0", Max = "1", Value = "0")]
        public double Sf_ck { get; set; }

        /// <summary>
        /// Facteur Solaire eclairage non végétalisé
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire de la paroi opaque non végétalisée pour le calcul Th-D", Min = "0", Max = "1", Value = "0")]
        public double Sf_ek { get; set; }

        #region VEGETALISATION
        // Végétalisation
        /// <summary>
        /// Végétalisation de la paroi
        /// </summary>
        [DataMember]
        [RentaRo_GroupAttribute("Prise en compte de la vegetalisation")]
        [RentaRo_PropertyAttribute(Title = "Paroi végétalisée ?", Value = "0")]
        public RT_Oui_Non Is_Vegetalise { get; set; }

        /// <summary>
        /// Heure de simulation à partir de laquelle on considère la toiture végétalisée couverte de végétation (début de saison végétative)
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Heure de simulation à partir de laquelle on considère une toiture végétalisée couverte de végétation (début de saison végétative)", Min = "0", Max = "8760", Value = "0", Unit = "h")]
        public int T_Simul_Deb_V { get; set; }

        /// <summary>
        /// Heure de simulation à partir de laquelle on considère la toiture végétalisée sans végétation (fin de saison végétative)
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Heure de simulation à partir de laquelle on considère une toiture végétalisée sans végétation (fin de saison végétative)", Min = "0", Max = "8760", Value = "0", Unit = "h")]
        public int T_Simul_Fin_V { get; set; }

        /// <summary>
        /// Facteur solaire de la paroi opaque végétalisée
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire de la paroi opaque végétalisée pour le calcul Th-B et Th-C", Min = "0", Max = "1", Value = "0")]
        public double Sfc_Vk { get; set; }
        /// <summary>
        /// Facteur Solaire eclairage de la paroi opaque végétalisée
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Facteur solaire de la paroi opaque végétalisée pour le calcul Th-D", Min = "0", Max = "1", Value = "0")]
        public double Sfe_Vk { get; set; }


        #endregion VEGETALISATION

        // Espace Tampon
        /// <summary>
        /// Numéro de l'espace tampon associé
        /// </summary>
        [RentaRo_GroupAttribute("Espace tampon")]
        [RentaRo_LinkAttribute(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }

        #region MASQUE

        /// <summary>
        /// Collection des objets masquant
        /// </summary>
        public Data_Masque_Collection Masque_Collection
        {
            // The setter accepts null and replaces the list built by the constructor. Neither this
            // collection nor Id_Et carries DataMember, so DataContract serialization omits both.
            get { return m_Masque_Collection; }
            set { m_Masque_Collection = value; }
        }
        #endregion


        private Data_Masque_Collection m_Masque_Collection;


        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Paroi_Opaque()
            : base()
        {
            // Starts with an empty mask list so shading objects can be added without a null check.
            m_Masque_Collection = new Data_Masque_Collection();
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Paroi_Opaque()
        {
            // Runs only once the object is unreachable, so this has no effect on callers still
            // holding the collection.
            m_Masque_Collection = null;
        }

    }
}
