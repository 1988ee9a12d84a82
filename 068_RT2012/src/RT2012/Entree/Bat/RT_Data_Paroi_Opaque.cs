/*
 * Describes one opaque wall of a group: area, transmission coefficient, wall type, orientation,
 * solar factors with and without vegetation, the vegetative season as simulation hours, a
 * buffer-space link and a collection of masks. It implements IRT_Data_Paroi_Opaque, the type that
 * the wall collection stores and casts to. Its XmlRoot supplies the Paroi_Opaque element name that
 * the collection's ReadXml matches. Alpha and Beta are snapped to multiples of 5 degrees, and
 * every other value is stored as given, with its RentaRo bounds serving only as metadata.
 */
using System;

using System.Runtime.InteropServices;


using System.Xml.Serialization;
using System.Xml.Schema;
using System.Xml.XPath;

using RT2012.Extensions;
using RentaRo;
using System.Runtime.Serialization;
using RT2012.Extensions.PlugOut;


namespace RT2012.Entree.Bat
{
    [ProgId("RT2012.Entree.Bat.RT_Data_Paroi_Opaque"),
    ClassInterface(ClassInterfaceType.AutoDual),
    DataContract, KnownType(typeof(RT_Data_Paroi_Opaque)), XmlRoot("Paroi_Opaque")]
    public class RT_Data_Paroi_Opaque : RT_Data_Objet_Base, IRT_Data_Paroi_Opaque
    {
        /// <summary>
        /// Protected raw angles; both accessors round, so even a value set directly by a derived
        /// class reads back as a multiple of 5.
        /// </summary>
        protected double m_Alpha;
        protected double m_Beta;
        private Data_Masque_Collection m_Masque_Collection;
        public RT_Data_Paroi_Opaque() 
        {
            // Created here so a new wall always has a non-null mask collection; the finalizer only
            // clears this reference.
            m_Masque_Collection = new Data_Masque_Collection();
        }

        ~RT_Data_Paroi_Opaque()
        {
            m_Masque_Collection = null;
        }

		#region Propriétés

        [RentaRo_Group("Orientation")]
        [DataMember]
        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)", Unit = "°", Value = "0", Min = "0", Max = "360")]
		public Double Alpha
		{
				// Rounding works as for thermal bridges: 358 gives 72 times 5, that is 360, and 2
				// gives 0, so the same azimuth can appear as two distinct numbers.
				get { return(Math.Round( this.m_Alpha /5)*5); }
				set { this.m_Alpha = Math.Round(value/5)*5; }
		}

        [DataMember]
        [RentaRo_Property(Title = "Inclinaison (0° : horizontale vers le haut ; 90° : verticale, 180° : horizontale vers le bas)", Unit = "°", Value = "0", Min = "0", Max = "180")]
		public Double Beta
		{
				get { return(Math.Round( this.m_Beta / 5) * 5); }
				set { this.m_Beta = Math.Round(value / 5) * 5; }
		}

        [DataMember]
        [RentaRo_Property(Title = "Surface de la paroi", Unit = "m²", Value = "0", Min = "0")]
        public Double Ak
        {
            get;
            set;
        }

        [RentaRo_Group("Type de paroi")]
        [DataMember]
        [RentaRo_Property(Title = "Type de paroi, 1 : paroi verticale, 2 : paroi horizontale flux ascendant, 3 : paroi horizontale flux descendant", Value = "1")]
        public E_Type_Paroi_Inclk Type_Paroi_Inclk { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Coefficient de transmission thermique de la paroi opaque pour l'inclinaison definie ci-dessus", Unit = "W/m²K", Value = "0", Min = "0")]
        public double Uk { get; set; }

        [RentaRo_Group("Facteurs solaires")]
        [DataMember]
        [RentaRo_Property(Title = "Facteur solaire de la paroi opaque non végétalisée pour le calcul Th-B et Th-C", Value = "0", Min = "0", Max="1")]
        public Double Sf_ck { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Facteur solaire de la paroi opaque non végétalisée pour le calcul Th-E", Value = "0", Min = "0", Max = "1")]
        public Double Sf_ek { get; set; }

        [RentaRo_Group("Prise en compte de la vegetalisation")]
        [DataMember]
        [RentaRo_Property(Title = "Paroi végétalisée ?", Value = "0")]
        public RT_Oui_Non Is_Vegetalise { get; set; }

        /// <summary>
        /// Start and end hours carry 0 to 8760 bounds as metadata and are stored independently of
        /// each other and of Is_Vegetalise.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère une toiture végétalisée couverte de végétation (début de saison végétative)", Value = "0",Unit = "h", Min="0", Max="8760" )]
        public int T_Simul_Deb_V { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Heure de simulation à partir de laquelle on considère une toiture végétalisée sans végétation (fin de saison végétative)", Value = "0",Unit = "h", Min="0", Max="8760" )]
        public int T_Simul_Fin_V { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Facteur solaire de la paroi opaque végétalisée pour le calcul Th-B et Th-C", Value = "0", Min = "0", Max = "1")]
        public Double Sfc_Vk { get; set; }

        [DataMember]
        [RentaRo_Property(Title = "Facteur solaire de la paroi opaque végétalisée pour le calcul Th-E", Value = "0", Min = "0", Max = "1")]
        public Double Sfe_Vk { get; set; }
 
        /// <summary>
        /// Neither Id_Et nor Masque_Collection has DataMember, so data-contract serialization
        /// leaves both out.
        /// </summary>
        [RentaRo_Group("Espace tampon")]      
        [RentaRo_Link(Title = "Indice de l'espace tampon", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }
        public Data_Masque_Collection Masque_Collection { get { return m_Masque_Collection; } set { m_Masque_Collection = value; } }
		#endregion



    }
}
