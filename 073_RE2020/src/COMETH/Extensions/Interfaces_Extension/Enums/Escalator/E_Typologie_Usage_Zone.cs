/*
 * Defines the zone usage types as a fixed set of numbered values. Each member has an XmlEnum
 * attribute whose text equals its integer value, so XML serialization writes and reads that number
 * rather than the member name. Each member also has a RentaRo_Enum attribute holding a French
 * label. The numbers skip 8, 21 and 22.
 */
using RentaRo;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace COMETH.Extensions.Interfaces_Extension.Enums.Escalator
{
    /// <summary>
    /// Adding a zone means adding both the constant and an XmlEnum with the same number; the XML
    /// serializer cannot map number text that has no matching XmlEnum, such as 8, to a member.
    /// </summary>
    public enum E_Typologie_Usage_Zone
    {
        [XmlEnum("0")]
        [RentaRo_Enum("Logement Collectif")]
        Logement_Collectif = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Locaux Bureau")]
        Bureau = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Commerce magasin zone commercial")]
        Commerce_magasin_zonecommercial = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Creche/Garderie/Pouponieres")]
        Creche_Garderie = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Enseignement Primaire")]
        Enseignement_Primaire = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Locaux Enseignement Secondaire Jour")]
        Secondaire_Jour = 5,
        [XmlEnum("6")]
        [RentaRo_Enum("Locaux Mediatheque")]
        Mediatheque = 6,
        [XmlEnum("7")]
        [RentaRo_Enum("Locaux Universitaire/ Enseignement atypique")]
        Universite = 7,
        [XmlEnum("9")]
        [RentaRo_Enum("Residence_Medicalisee")]
        Residence_Medicalisee = 9,
        [XmlEnum("10")]
        [RentaRo_Enum("Etablissement sanitaire avec hébergement")]
        Sanitaire_Hebergement = 10,
        [XmlEnum("11")]
        [RentaRo_Enum("Vestiaire")]
        Vestiaires = 11,
        [XmlEnum("12")]
        [RentaRo_Enum("Etablissement sportif ")]
        Gymnase = 12,
        [XmlEnum("13")]
        [RentaRo_Enum("Hopital partie jour")]
        Hopital_Partie_Jour = 13,
        [XmlEnum("14")]
        [RentaRo_Enum("Hopital partienuit")]
        Hopital_Partie_Nuit = 14,
        [XmlEnum("15")]
        [RentaRo_Enum("Hôtel 0 étoile et 1 étoile partie nuit")]
        Hotel_0_Etoile_1_Etoile_Partie_Nuit = 15,
        [XmlEnum("16")]
        [RentaRo_Enum("Hôtel 2 étoiles partie nuit")]
        Hotel_2_Etoile_Partie_Nuit = 16,
        /// <summary>
        /// This label groups the 0, 1 and 2 star categories that members 15 and 16 also cover, so
        /// one hotel class can correspond to more than one member.
        /// </summary>
        [XmlEnum("17")]
        [RentaRo_Enum("Hôtel 0 étoile et 1 étoile et 2 étoiles partie nuit")]
        Hotel_0_Etoile_1_Etoile_2_Etoile_Partie_Nuit = 17,
        /// <summary>
        /// Likewise, this label groups the 3, 4 and 5 star categories that members 19 and 20 cover.
        /// </summary>
        [XmlEnum("18")]
        [RentaRo_Enum("Hôtel 3 étoiles et 4 étoiles et 5 étoiles partie nuit")]
        Hotel_3_Etoiles_4_Etoiles_5_Etoiles_Partie_Nuit = 18,
        [XmlEnum("19")]
        [RentaRo_Enum("Hôtel 3 étoiles partie nuit")]
        Hotel_3_Etoiles_Partie_Nuit = 19,
        [XmlEnum("20")]
        [RentaRo_Enum("Hôtel 4 étoiles et 5 étoiles partie nuit")]
        Hotel_4_Etoiles_5_Etoiles_Partie_Nuit = 20,
        [XmlEnum("23")]
        [RentaRo_Enum("Industrie 3 * 8h")]
        Industrie_3_8h = 23,
        [XmlEnum("24")]
        [RentaRo_Enum("Industrie 8 à 18h")]
        Industrie_8_18h = 24,
        [XmlEnum("25")]
        [RentaRo_Enum("Restaurant 1 repas/jour")]
        Restaurant_1_repas_1 = 25,
        [XmlEnum("26")]
        [RentaRo_Enum("Restaurant scolaire 1 repas/jour 5jours/7")]
        Restaurant_Scolaire_1_repas_1_5 = 26,
        [XmlEnum("27")]
        [RentaRo_Enum("Restaurant scolaire 2 repas/jour 6jours/7")]
        Restaurant_Scolaire_2_repas_1_6 = 27,
        [XmlEnum("28")]
        [RentaRo_Enum("Restaurant scolaire 3 repas/jour 5jours/7")]
        Restaurant_Scolaire_3_repas_1_5 = 28,
        [XmlEnum("29")]
        [RentaRo_Enum("Restaurant 1 repas/jour 5jours/7")]
        Restaurant_1_repas_1_5 = 29,
        [XmlEnum("30")]
        [RentaRo_Enum("Restaurant continu")]
        Restaurant_Continu = 30,
        [XmlEnum("31")]
        [RentaRo_Enum("Transport aérogare")]
        Transport_Aerogare = 31,
        [XmlEnum("32")]
        [RentaRo_Enum("Tribunal")]
        Tribunal = 32,
        /// <summary>
        /// This label is identical to that of Secondaire_Jour, so only the name and the number 33
        /// tell the two members apart.
        /// </summary>
        [XmlEnum("33")]
        [RentaRo_Enum("Locaux Enseignement Secondaire Jour")]
        Enseignement_Secondaire_Jour =33,
    }
}
