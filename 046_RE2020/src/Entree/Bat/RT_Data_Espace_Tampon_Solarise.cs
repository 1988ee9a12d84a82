using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.PlugOut;

namespace RE2020.Entree.Bat
{
    /// <summary>
    /// The XML root "Espace_Tampon_Solarise" must stay identical to the name ReadXml and
    /// GetCollectionTypes map to this class.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
    [System.Runtime.InteropServices.ProgId("RE2020.Entree.Bat.RT_Data_Espace_Tampon_Solarise")]
    [DataContractAttribute()]
    [KnownType(typeof(RT_Data_Espace_Tampon_Solarise))]
    [XmlRootAttribute("Espace_Tampon_Solarise")]
    public class RT_Data_Espace_Tampon_Solarise : RT_Data_Espace_Tampon, IRT_Data_Espace_Tampon_Solarise
    {
        private Data_Paroi_Ext_ET_Collection m_Paroi_Ext_ET_Collection;
        
        /// <summary>
        /// The wall collection starts empty, never null. All numeric inputs default to 0 except
        /// Qv_et_base, which defaults to 1.
        /// </summary>
        public RT_Data_Espace_Tampon_Solarise() : base()        
        {
            m_Paroi_Ext_ET_Collection = new Data_Paroi_Ext_ET_Collection();
        }
        ~RT_Data_Espace_Tampon_Solarise()
        {                                        
            m_Paroi_Ext_ET_Collection = null;
        }

        /// <summary>
        /// Superficie au sol de l'espace tampon non chauffé
        /// </summary>
        [RentaRo_GroupAttribute("Propriétés de l'espace tampon")]
        [DataMember()]        
        [RentaRo_PropertyAttribute(Title = "Surface au sol de l'espace tampon.", Unit = "m2", Value = "0", Min = "0")]
        public double A_et { get; set; }

        /// <summary>
        /// Volume de l'espace tampon
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Volume de l'espace tampon", Unit = "m3", Value = "0", Min = "0")]
        public double Volet { get; set; }

        /// <summary>
        /// Hauteur utiliée pour le calcul de la surventilation de l'espace tampon
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Hauteur de tirage thermique en surventilation naturelle de l'espace tampon", Unit = "m", Value = "0", Min = "0")]
        public double Httfet { get; set; }

        /// <summary>
        /// Propriété statuant de la vitesse limite de vent relative à la fermeture des occulations mobiles extérieures.
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Seuil de vitesse de vent limite pour lequel les protections extérieures sont remontées en gestion manuelle.", Unit = "m/s", Value = "0", Min = "0")]
        public double Vventc_lim { get; set; }

        /// <summary>
        /// Coefficient de perte thermique équivalent linéique du plancher bas de l'espace tampon non aménagé
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Coefficient de déperdition thermique équivalent par le plancher bas de l'espace tampon", Unit = "W/(K.m2)", Value = "0", Min = "0")]
        public double Uet_pb { get; set; }

        /// <summary>
        /// Indicateur de présence de masques de protection de l'espace tampon non solarisé
        /// </summary>
        [RentaRo_GroupAttribute("Protections mobiles de l'espace tampon")]
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Indicateur de protection mobile de l'espace tampon", Value = "0")]
        public RT_Oui_Non Is_Protected { get; set; }

        /// <summary>
        /// Position des protections mobiles de l'espace tampon non solarisé
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Protection intérieure (= 0) ou extérieure (= 1)", Value = "0")]
        public RT_Position_Protection Protet_ext { get; set; }

        /// <summary>
        /// Définition du débit de base dans l'espace tampon solarisé
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Définition du débit de base dans l'espace tampon solarisé", Value = "0")]
        public E_Definition_Qv_et_base Def_Qv_et_base { get; set; }

        /// <summary>
        /// Débit d'air de base de l'espace tampon, hors surventilation
        /// </summary>
        [DataMember()]
        [RentaRo_PropertyAttribute(Title = "Débit d’air de base de l’espace tampon, hors surventilation, associé aux défauts d’étanchéité et éventuelles entrées d’air", Unit = "m3/h", Value = "1", Min = "0")]
        public double Qv_et_base { get; set; }

        /// <summary>
        /// Collection des parois extérieures associées à l'espace tampon solarisé
        /// </summary>
        public Data_Paroi_Ext_ET_Collection Paroi_Ext_ET_Collection
        {
          // Has no DataMember, so the data contract skips it. XmlSerializer includes it as a
          // public read/write property. The setter accepts null.
          get { return m_Paroi_Ext_ET_Collection; }
          set { m_Paroi_Ext_ET_Collection = value; }
        }        
    }
}
