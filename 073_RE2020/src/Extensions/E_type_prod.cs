/*
 * Production arrangements: 0 not applicable, 1 to 4 tank variants, and 5 and 6 SSC with heating
 * backup. Each label starts with the same number as its XML code, for example "3 : ..." for code
 * "3", so renumbering a member also means editing its label.
 */
using RentaRo;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_type_prod
    {
        /// <summary>
        /// Attention ces valeurs sont interdépendantes du texte XSD
        /// </summary>
        [XmlEnum("0"), RentaRo_Enum("Sans objet")]
        sans_objet = 0,
        [XmlEnum("1"), RentaRo_Enum("1 : Ballon base sans appoint")]
        ballon_base_sans_appoint = 1,
        [XmlEnum("2"), RentaRo_Enum("2 : Ballon base plus appoint intégré")]
        ballon_base_plus_appoint_integre = 2,
        [XmlEnum("3"), RentaRo_Enum("3 : Ballon base plus appoint dans stockage séparé")]
        ballon_base_plus_appoint_dans_stockage_separe = 3,
        [XmlEnum("4"), RentaRo_Enum("4 : Ballon base plus appoint séparé instantané")]
        ballon_base_plus_appoint_separe_instantane = 4,
        /// <summary>
        /// Codes 5 and 6 differ only in whether the heating backup is independent or connected to
        /// the assembly.
        /// </summary>
        [XmlEnum("5"), RentaRo_Enum("5 : SSC avec appoint chauffage par système indépendant")]
        SSC_appoint_chauffage_independant = 5,
        [XmlEnum("6"), RentaRo_Enum("6 : SSC avec appoint chauffage raccordé à l’assemblage")]
        SSC_appoint_chauffage_raccorde = 6
    }
}
