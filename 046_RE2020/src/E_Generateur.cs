/*
 * Generator types keyed by explicit codes from 0 to 2300. Each XmlEnum string equals the member's
 * number, so XmlSerializer text and numeric casts agree. Codes are grouped in blocks of hundreds
 * with gaps between them, and SansObjet at 0 is the default.
 */
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020 {
    [DataContract]
    public enum E_Generateur {
        [XmlEnum("0")] SansObjet = 0,
        /// <summary>
        /// The 100 block holds gas-named boilers, heaters and radiant units, plus two air heaters
        /// that have no fuel in their names.
        /// </summary>
        [XmlEnum("100")] Chaudiere_Standard_Gaz = 100,
        [XmlEnum("101")] Chaudiere_Basse_Temperature_Gaz = 101,
        [XmlEnum("102")] Chaudiere_Condensation_Gaz = 102,
        [XmlEnum("103")] Radiateurs_Gaz = 103,
        [XmlEnum("104")] Chauffe_Eau_Gaz = 104,
        [XmlEnum("105")] Accumulateur_Gaz = 105,
        [XmlEnum("106")] Generateur_Air_Chaud_Standard = 106,
        [XmlEnum("107")] Generateur_Air_Chaud_Condensation = 107,
        [XmlEnum("108")] Tube_Radiant_Gaz = 108,
        [XmlEnum("109")] Panneau_Radiant_Au_Gaz = 109,
        /// <summary>
        /// The 200 block holds boilers 200 to 203. No codes exist between 110 and 199 or in the
        /// 300s.
        /// </summary>
        [XmlEnum("200")] Chaudiere_Standard_Fioul = 200,
        [XmlEnum("201")] Chaudiere_Condensation_Fioul = 201,
        [XmlEnum("202")] Chaudiere_Condensation = 202,
        [XmlEnum("203")] Chaudiere_Basse_Temperature_Fioul = 203,
        /// <summary>
        /// Wood codes skip 401 and 402, so stepping a value by one can land on an undefined code.
        /// </summary>
        [XmlEnum("400")] Chaudiere_au_Bois = 400,
        [XmlEnum("403")] Poele_a_bois = 403,
        [XmlEnum("404")] Insert_bois = 404,
        /// <summary>
        /// The 500 block mixes Joule-effect units and heat pumps. Codes 510 to 513 split electric
        /// heat pumps by reversibility and by number of services.
        /// </summary>
        [XmlEnum("500")] Generateur_Effet_Joule_Direct = 500,
        [XmlEnum("501")] Generateur_ECS_Effet_Joule_Direct = 501,
        [XmlEnum("502")] Ballon_Effet_Joule = 502,
        [XmlEnum("503")] PAC_Compression_Electrique = 503,
        [XmlEnum("504")] PAC_A_Absorption = 504,
        [XmlEnum("505")] PAC_Moteur_Gaz = 505,
        [XmlEnum("506")] Generateur_DRV_Moteur_Gaz = 506,
        [XmlEnum("507")] Pac_Sur_Boucle_Eau = 507,
        [XmlEnum("508")] Thermofrigopompe = 508,
        [XmlEnum("509")] Generateur_DRV = 509,
        [XmlEnum("510")] PAC_Electrique_NonReversible = 510,
        [XmlEnum("511")] PAC_Electrique_Reversible = 511,
        [XmlEnum("512")] PAC_Electrique_DoubleService = 512,
        [XmlEnum("513")] PAC_Electrique_TripleService = 513,
        /// <summary>
        /// Supply networks: heat at 600 and cold at 601.
        /// </summary>
        [XmlEnum("600")] Reseau_De_Chaleur = 600,
        [XmlEnum("601")] Reseau_De_Froid = 601,
        /// <summary>
        /// The cogeneration codes run from 700 to 703, and 703 names no fuel.
        /// </summary>
        [XmlEnum("700")] Systeme_cogeneration_gaz = 700,
        [XmlEnum("701")] Systeme_cogeneration_fioul = 701,
        [XmlEnum("702")] Systeme_cogeneration_biomasse = 702,
        [XmlEnum("703")] Systeme_cogeneration = 703,
        [XmlEnum("800")] Production_Stockage = 800,
        [XmlEnum("900")] Pile_Combustible = 900,
        /// <summary>
        /// Codes 1502 to 1900 name Ballon_Base variants. Several sit 1000 above a like-named
        /// member, such as 1512 beside 512 or 1900 beside 900.
        /// </summary>
        [XmlEnum("1502")] Ballon_Base_Effet_Joule = 1502,
        [XmlEnum("1503")] Ballon_Base_PAC_Absorption_Electrique = 1503,
        [XmlEnum("1504")] Ballon_Base_PAC_Absorption_Gaz = 1504,
        [XmlEnum("1505")] Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_NonReversible = 1505,
        [XmlEnum("1506")] Ballon_Base_PAC_Moteur_Gaz_Avec_ECS_Reversible = 1506,
        [XmlEnum("1507")] Ballon_Base_Sur_Boucle_Solaire = 1507,
        [XmlEnum("1508")] Ballon_Base_PAC_Absorption_Gaz_DoubleService = 1508,
        [XmlEnum("1511")] Ballon_Base_PAC_Electrique = 1511,
        [XmlEnum("1512")] Ballon_Base_PAC_Electrique_DoubleService = 1512,
        [XmlEnum("1513")] Ballon_Base_PAC_Electrique_TripleService = 1513,
        [XmlEnum("1600")] Ballon_Base_Reseau_fourniture = 1600,
        [XmlEnum("1700")] Ballon_base_micro_cogeneration = 1700,
        [XmlEnum("1800")] Ballon_base = 1800,
        [XmlEnum("1900")] Ballon_base_pile_combustible = 1900,
        /// <summary>
        /// Codes 2000 to 2200 are the Ballon_appoint variants, spaced 100 apart.
        /// </summary>
        [XmlEnum("2000")] Ballon_appoint_combustion = 2000,
        [XmlEnum("2100")] Ballon_appoint_effet_joule = 2100,
        [XmlEnum("2200")] Ballon_appoint_reseau_fourniture = 2200,
        [XmlEnum("2300")] Generateur_Thermodynamique_Elec_Eaux_grises = 2300
    }
}
