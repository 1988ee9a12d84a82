/*
 * Numbers every sensitivity-study variant in one range: -1 for the conventional study, then groups
 * marked B (0-12), C (13-24) and E (25-32), then 33 to 36. The internal enums
 * E_Type_Etude_Sensibilite_B, _C, _E and _B_Ss_Apport_Sol_Lum reuse these names and numbers. An
 * integer cast between one of them and this enum therefore lands on the member with the same name.
 */
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    public enum E_Type_Etude_Sensibilite
    { 
        /// <summary>
        /// Has no XmlEnum, so XmlSerializer writes its name rather than a number. At -1 it lies
        /// outside 0 to 36, and it is not default(E_Type_Etude_Sensibilite), which is value 0,
        /// Impact_Permea_MI.
        /// </summary>
        Etude_Conventionnelle = -1,

        // B
        [XmlEnum("0")] Impact_Permea_MI = 0,
        [XmlEnum("1")] Impact_Permea_LC = 1,
        [XmlEnum("2")] Impact_Permea_Tertiaire = 2,
        [XmlEnum("3")] Impact_Apport_Sw_Sp_Aug = 3,
        [XmlEnum("4")] Impact_Apport_Sw_Sp_Dim = 4,
        [XmlEnum("5")] Impact_Apport_Sw_Ap_Aug = 5,
        [XmlEnum("6")] Impact_Apport_Sw_Ap_Dim = 6,
        [XmlEnum("7")] Impact_Facteur_Tt_Lum = 7,
        [XmlEnum("8")] Impact_Valeurs_U = 8,
        [XmlEnum("9")] Impact_Valeur_Usp_Uap = 9,
        [XmlEnum("10")] Impact_Valeurs_Ponts_Th = 10,
        [XmlEnum("11")] Impact_Inertie_Tres_Legere = 11,
        [XmlEnum("12")] Impact_Inertie_Tres_Lourde = 12,

        // C
        [XmlEnum("13")] Impact_Ventilation_Classe_B = 13,
        [XmlEnum("14")] Impact_Ventilation_Amelio = 14,
        [XmlEnum("15")] Impact_Ventilation_Penal = 15,
        [XmlEnum("16")] Impact_Classe_Varia_Spa_Chaud = 16,
        [XmlEnum("17")] Impact_Reseau_Distrib_Chauff = 17,
        [XmlEnum("18")] Impact_Classe_Varia_Spa_Froid = 18,
        [XmlEnum("19")] Impact_Reseau_Distrib_Froid = 19,
        [XmlEnum("20")] Impact_Eclairage_Locaux = 20,
        [XmlEnum("21")] Impact_ECS_Perte_UAs = 21,
        [XmlEnum("22")] Impact_Reseau_ECS = 22,
        [XmlEnum("23")] Impact_Surf_Capteur_Sol_Aug = 23,
        [XmlEnum("24")] Impact_Surf_Capteur_Sol_Dim = 24,

        // E
        [XmlEnum("25")] Impact_E_Sw_Baies_Aug = 25,
        [XmlEnum("26")] Impact_E_Sw_Baies_Dim = 26,
        [XmlEnum("27")] Impact_E_Transm_Lum_Global = 27,
        [XmlEnum("28")] Impact_E_Valeurs_U = 28,
        [XmlEnum("29")] Impact_E_Valeurs_Usp_Uap = 29,
        [XmlEnum("30")] Impact_E_Inertie_Tres_Legere = 30,
        [XmlEnum("31")] Impact_E_Inertie_Tres_Lourde = 31,
        [XmlEnum("32")] Impact_E_Puiss_Eclair_Locaux = 32,

        [XmlEnum("33")] Impact_Scenario_Pessimiste = 33,
        [XmlEnum("34")] Impact_Scenario_Optimiste = 34,
        [XmlEnum("35")] Impact_Ss_Apports_Sol = 35,
        [XmlEnum("36")] Impact_Ss_Apports_Sol_Lum = 36
    }
}
