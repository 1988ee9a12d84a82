/*
 * Defines every sensitivity-study variant as an XML code. Each member from 0 to 36 carries an
 * XmlEnum string equal to its own number, so the XML text and the integer value always agree. The
 * study variants are split into smaller enums that reuse the same numbers, so a value cast between
 * those enums and this one keeps its name.
 */
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public enum E_Type_Etude_Sensibilite
    {
        /// <summary>
        /// This member has no XmlEnum attribute, so XmlSerializer writes it under the name
        /// Etude_Conventionnelle and not as a number. It is the only negative value.
        /// </summary>
        Etude_Conventionnelle = -1,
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
        [XmlEnum("12")]
        Impact_Inertie_Tres_Lourde = 12,
        [XmlEnum("13")]
        Impact_Ventilation_Classe_B = 13,
        [XmlEnum("14")]
        Impact_Ventilation_Amelio = 14,
        [XmlEnum("15")]
        Impact_Ventilation_Penal = 15,
        [XmlEnum("16")]
        Impact_Classe_Varia_Spa_Chaud = 16,
        [XmlEnum("17")]
        Impact_Reseau_Distrib_Chauff = 17,
        [XmlEnum("18")]
        Impact_Classe_Varia_Spa_Froid = 18,
        [XmlEnum("19")]
        Impact_Reseau_Distrib_Froid = 19,
        [XmlEnum("20")]
        Impact_Eclairage_Locaux = 20,
        [XmlEnum("21")]
        Impact_ECS_Perte_UAs = 21,
        [XmlEnum("22")]
        Impact_Reseau_ECS = 22,
        [XmlEnum("23")]
        Impact_Surf_Capteur_Sol_Aug = 23,
        [XmlEnum("24")]
        Impact_Surf_Capteur_Sol_Dim = 24,
        /// <summary>
        /// Codes 25 to 32 are the Impact_E_ block, which E_Type_Etude_Sensibilite_E repeats on its
        /// own.
        /// </summary>
        [XmlEnum("25")]
        Impact_E_Sw_Baies_Aug = 25,
        [XmlEnum("26")]
        Impact_E_Sw_Baies_Dim = 26,
        [XmlEnum("27")]
        Impact_E_Transm_Lum_Global = 27,
        [XmlEnum("28")]
        Impact_E_Valeurs_U = 28,
        [XmlEnum("29")]
        Impact_E_Valeurs_Usp_Uap = 29,
        [XmlEnum("30")]
        Impact_E_Inertie_Tres_Legere = 30,
        [XmlEnum("31")]
        Impact_E_Inertie_Tres_Lourde = 31,
        [XmlEnum("32")]
        Impact_E_Puiss_Eclair_Locaux = 32,
        /// <summary>
        /// Codes 33 and 34 also appear in E_Type_Etude_Sensibilite_C. That enum jumps there
        /// straight from 24.
        /// </summary>
        [XmlEnum("33")]
        Impact_Scenario_Pessimiste = 33,
        [XmlEnum("34")]
        Impact_Scenario_Optimiste = 34,
        /// <summary>
        /// Codes 35 and 36 also form E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum on their own.
        /// </summary>
        [XmlEnum("35")]
        Impact_Ss_Apports_Sol = 35,
        [XmlEnum("36")]
        Impact_Ss_Apports_Sol_Lum = 36
    }
}
