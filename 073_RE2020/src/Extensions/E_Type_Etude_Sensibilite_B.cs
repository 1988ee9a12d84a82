/*
 * Holds only members 0 to 12 of E_Type_Etude_Sensibilite, with identical names, numbers and XML
 * codes, so casting between the two keeps each meaning. The enum has no access modifier, so it is
 * internal.
 */
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    enum E_Type_Etude_Sensibilite_B
    {
        [XmlEnum("0")]
        Impact_Permea_MI = 0,
        [XmlEnum("1")]
        Impact_Permea_LC = 1,
        [XmlEnum("2")]
        Impact_Permea_Tertiaire = 2,
        [XmlEnum("3")]
        Impact_Apport_Sw_Sp_Aug = 3,
        [XmlEnum("4")]
        Impact_Apport_Sw_Sp_Dim = 4,
        [XmlEnum("5")]
        Impact_Apport_Sw_Ap_Aug = 5,
        [XmlEnum("6")]
        Impact_Apport_Sw_Ap_Dim = 6,
        [XmlEnum("7")]
        Impact_Facteur_Tt_Lum = 7,
        [XmlEnum("8")]
        Impact_Valeurs_U = 8,
        [XmlEnum("9")]
        Impact_Valeur_Usp_Uap = 9,
        [XmlEnum("10")]
        Impact_Valeurs_Ponts_Th = 10,
        [XmlEnum("11")]
        Impact_Inertie_Tres_Legere = 11,
        /// <summary>
        /// The last code here is 12. E_Type_Etude_Sensibilite_C carries on from 13.
        /// </summary>
        [XmlEnum("12")]
        Impact_Inertie_Tres_Lourde = 12
    }
}
