/*
 * Enumerates the 27 building usages of the RE2020 calculation, each with an XmlEnum code for XML
 * and a RentaRo display label that begins with the same number.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    /// <summary>
    /// Indexes des types de bâtiments des usages de calcul RE2020
    /// Permet de gérer le greffon des méthodes de surcharge spécifiques à un usage
    /// Premier index : 1
    /// </summary>
    [DataContract]
    public enum RT_Usage
    {
        /// <summary>
        /// The explicit = 1 starts the numbering, and each following member takes the previous
        /// value plus one, so a member's integer value, XmlEnum code and label prefix all agree,
        /// for example Bureaux = 3 and Gymnase = 25; inserting or reordering members would shift
        /// every later value away from its code. No member has the value 0, which is the enum's
        /// default.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("1 Bâtiment à usage d’habitation - maison individuelle et accolée")]
        Maison_individuelle = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("2 Bâtiment à usage d’habitation - logement collectif")]
        Residentiel_collectif,

        [XmlEnum("3")]
        [RentaRo_Enum("3 Bureaux")]
        Bureaux,

        [XmlEnum("4")]
        [RentaRo_Enum("4 Enseignement primaire")]
        Ecole_Primaire,

        [XmlEnum("5")]
        [RentaRo_Enum("5 Enseignement secondaire (partie jour)")]
        Secondaire_partie_jour,

        [XmlEnum("6")]
        [RentaRo_Enum("6 Mediatheque")]
        Mediatheque,

        [XmlEnum("7")]
        [RentaRo_Enum("7 Université/ Enseignement atypique")]
        Universite,

        /// <summary>
        /// Hotel usages come as night-part members (8, 9) and day-part members (10, 11), one of
        /// each per star range.
        /// </summary>
        [XmlEnum("8")]
        [RentaRo_Enum("8 Hôtel 0* 1* 2* (partie nuit)")]
        Hotel_0_1_2_etoile_partie_nuit,

        [XmlEnum("9")]
        [RentaRo_Enum("9 Hôtel 3* 4* et 5*(partie nuit)")]
        Hotel_3_4_5_etoile_partie_nuit,

        [XmlEnum("10")]
        [RentaRo_Enum("10 Hôtel 0*, 1* et 2* (partie jour)")]
        Hotel_0_1_2_etoile_partie_jour,

        [XmlEnum("11")]
        [RentaRo_Enum("11 Hôtel 3*, 4* et 5*(partie jour)")]
        Hotel_3_4_5_etoile_partie_jour,

        [XmlEnum("12")]
        [RentaRo_Enum("12 Etablissement d’accueil de la petite enfance (crèche, halte-garderie)")]
        Creche_garderie_pouponniere,

        [XmlEnum("13")]
        [RentaRo_Enum("13 Restauration commerciale en continue (18h/j 7j/7)")]
        Restauration_continue,

        [XmlEnum("14")]
        [RentaRo_Enum("14 Restauration - 1 repas/jour, 5j/7")]
        Restauration_1_Repas_Jour_5_7,

        [XmlEnum("15")]
        [RentaRo_Enum("15 Restauration - 2 repas/jour, 7j/7")]
        Restauration_2_repas_Jour_7_7,

        [XmlEnum("16")]
        [RentaRo_Enum("16 Restauration - 2 repas/jour, 6j/7")]
        Restauration_2_Repas_Jour_6_7,

        [XmlEnum("17")]
        [RentaRo_Enum("17 Commerce, magasin, zones commerciales")]
        Centre_commercial_Magasin_ZI,

        [XmlEnum("18")]
        [RentaRo_Enum("18 Vestiaires")]
        Vestiaires,

        /// <summary>
        /// Member names need not match the label wording: code uses the name, XML uses "19", and
        /// display uses the label.
        /// </summary>
        [XmlEnum("19")]
        [RentaRo_Enum("19 Bâtiment à usage d’habitation - Etablissement sanitaire avec hébergement")]
        Residence_Medicalisee,

        /// <summary>
        /// Hospital usage is likewise split into a night member (20) and a day member (21).
        /// </summary>
        [XmlEnum("20")]
        [RentaRo_Enum("20 Hôpital (partie nuit)")]
        Hopital_partie_nuit,

        [XmlEnum("21")]
        [RentaRo_Enum("21 Hôpital (partie jour)")]
        Hopital_partie_jour,

        [XmlEnum("22")]
        [RentaRo_Enum("22 Transport - aérogare")]
        Aerogare,

        [XmlEnum("23")]
        [RentaRo_Enum("23 Industrie - 3x8h")]
        Industrie_3_87j_7j,

        [XmlEnum("24")]
        [RentaRo_Enum("24 Industrie - 8h à 18h")]
        Industrie_8_18,

        [XmlEnum("25")]
        [RentaRo_Enum("25 Gymnase")]
        Gymnase,
        
        /// <summary>
        /// School catering gets its own codes 26 and 27, distinct from restaurant code 14 even
        /// though the label schedule of 26 matches that of 14.
        /// </summary>
        [XmlEnum("26")]
        [RentaRo_Enum("26 Restauration scolaire - 1 repas/jour, 5j/7")]
        Restauration_Scolaire_1_Repas_Jour_5_7,

        [XmlEnum("27")]
        [RentaRo_Enum("27 Restauration scolaire - 3 repas/jour, 5j/7")]
        Restauration_Scolaire_3_Repas_Jour_5_7,
    }
}
