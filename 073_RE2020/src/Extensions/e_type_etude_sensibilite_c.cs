/*
 * Subset of E_Type_Etude_Sensibilite holding codes 0 to 24 and 33 to 34. It leaves out the
 * Impact_E_ block 25 to 32, which E_Type_Etude_Sensibilite_E holds, and codes 35 and 36. Names,
 * numbers and XML codes match the full list, so a value cast to the full enum keeps its name.
 */
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    enum E_Type_Etude_Sensibilite_C
    {
        /// <summary>
        /// Codes 0 to 12 are exactly those of E_Type_Etude_Sensibilite_B. From 13 on, this list
        /// goes further.
        /// </summary>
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
        /// The value keeps the full list's number 33 instead of running on from 25, so the same
        /// integer names the same scenario in both enums.
        /// </summary>
        [XmlEnum("33")]
        Impact_Scenario_Pessimiste = 33,
        [XmlEnum("34")]
        Impact_Scenario_Optimiste = 34
    }
}
