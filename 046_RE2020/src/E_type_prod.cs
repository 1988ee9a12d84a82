/*
 * Production arrangements for a tank or an SSC, chosen by code. Sans_objet ("0") means none
 * applies, and codes 1 to 6 carry numbered labels.
 */
using System;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Each member's file code comes from XmlEnum, not its position. The GARTARA label repeats the
    /// number for display.
    /// </summary>
    [Serializable()]
    public enum E_type_prod
    {
        /// <remarks/>
        [XmlEnum(Name = "0")]
        [RentaRo_Enum("Sans objet")]
        sans_objet,

        /// <summary>
        /// Code 1 is the only base-tank arrangement without a backup. Codes 2, 3 and 4 add a backup
        /// that is integrated, in separate storage, or separate instantaneous.
        /// </summary>
        [XmlEnum(Name = "1")]
        [RentaRo_Enum("1 : Ballon base sans appoint")]
        ballon_base_sans_appoint,

        [XmlEnum(Name = "2")]
        [RentaRo_Enum("2 : Ballon base plus appoint intégré")]
        ballon_base_plus_appoint_integre,

        [XmlEnum(Name = "3")]
        [RentaRo_Enum("3 : Ballon base plus appoint dans stockage séparé")]
        ballon_base_plus_appoint_dans_stockage_separe,

        [XmlEnum(Name = "4")]
        [RentaRo_Enum("4 : Ballon base plus appoint séparé instantané")]
        ballon_base_plus_appoint_separe_instantane,

        /// <remarks/>
        [XmlEnum(Name = "5")]
        [RentaRo_Enum("5 : SSC avec appoint chauffage par système indépendant")]
        SSC_appoint_chauffage_independant,

        /// <summary>
        /// Codes 5 and 6 differ only in whether SSC backup heating is independent or connected to
        /// the assembly.
        /// </summary>
        [XmlEnum(Name = "6")]
        [RentaRo_Enum("6 : SSC avec appoint chauffage raccordé à l’assemblage")]
        SSC_appoint_chauffage_raccorde,
    }
}
