/*
 * Abstract input record for a CTA air distribution network. It holds the network type, its lengths
 * inside and outside the heated volume and a residual flow, plus integer links to a generation and
 * a buffer space. Each property is a plain store. The RentaRo attributes carry titles, units,
 * defaults and bounds, and DataMember marks what takes part in data-contract serialization.
 */
using RE2020.Extensions;

namespace RE2020.Entree.Dis
{
    public abstract class RT_Data_Distribution_CTA : RT_Data_Objet_Base
    {
        [global::RentaRo.RentaRo_GroupAttribute("Configuration du réseau")]
        [global::RentaRo.RentaRo_Property(Title="Type de réseau de distribution de CTA", Value="0")]
        [global::System.Runtime.Serialization.DataMember]
        public E_Type_2nd Type_2nd { get; set; }

        /// <summary>
        /// The Min="0" on both lengths is metadata only, because the auto-property setters store
        /// negative values unchanged.
        /// </summary>
        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Longueur de réseau de distribution situé en volume chauffé", Unit="m", Value="0", Min="0")]
        public double Lvc { get; set; }

        [global::System.Runtime.Serialization.DataMember]
        [global::RentaRo.RentaRo_Property(Title="Longueur de réseau de distribution situé hors volume chauffé", Unit="m", Value="0", Min="0")]
        public double Lhvc { get; set; }

        [global::RentaRo.RentaRo_Property(Title="Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent, en refroidissement", Unit="m3/h", Value="0")]
        [global::System.Runtime.Serialization.DataMember]
        public double Q2nd_Resid { get; set; }

        /// <summary>
        /// Id_Gen and Id_Et store only an integer index of the linked element, and unlike the
        /// properties above they carry no DataMember attribute.
        /// </summary>
        [global::RentaRo.RentaRo_GroupAttribute("Génération de distribution")]
        [global::RentaRo.RentaRo_Link(Title="Indice de génération", Link="projet/generation")]
        public int Id_Gen { get; set; }

        [global::RentaRo.RentaRo_Link(Title="Identifiant de l'espace tampon associé", Link="projet/batiment/espace_tampon")]
        [global::RentaRo.RentaRo_GroupAttribute("Espace tampon")]
        public int Id_Et { get; set; }

        public RT_Data_Distribution_CTA()
            : base()
        {
        }

        ~RT_Data_Distribution_CTA()
        {
        }
    }
}
