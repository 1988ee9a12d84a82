/*
 * Declares serialized enumerations for the upstream fluid and mode of backup generators,
 * departments with their climate-zone suffix, protection position and colour, capture and pump
 * management, tank thermostat control and tank nature, yes/no and calculation mode. It also
 * declares a class with two string constants. Each public enum is [DataContract], and every member
 * has an XmlEnum string equal to its number, so XmlSerializer exchanges digits. The optional
 * RentaRo_Enum attribute adds a French text. The internal RT_Couleur_Protection carries no
 * attribute.
 */
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{   
    /// <summary>
    /// EXTENSION RT - APPOINT ECS ET CH
    /// </summary>
    [DataContract]
    public enum RT_Id_Fl_Amont
    {
        /// <summary>
        /// Sans_objet at 0 is the default. Eau, Air and Sol follow at 1 to 3, and none of them
        /// carries a RentaRo_Enum text.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        Eau = 1,

        [XmlEnum("2")]
        Air = 2,

        [XmlEnum("3")]
        Sol = 3
    }

    /// <summary>
    /// EXTENSION RT - APPIONT ECS ET CH
    /// </summary>
    [DataContract]
    public enum RT_Id_FouGen_Mode1
    {
        /// <summary>
        /// Value 2 is skipped: ECS is 3 and Chauffage_et_ECS is 4. An integer 2 therefore names no
        /// member, and XmlSerializer finds no member whose XmlEnum is "2" when reading.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage")]
        Chauffage = 1,

        [XmlEnum("3")]
        [RentaRo_Enum("ECS")]
        ECS = 3,

        [XmlEnum("4")]
        [RentaRo_Enum("Chauffage et ECS")]
        Chauffage_et_ECS = 4
    }

    /// <summary>
    /// EXTENSION RT - DONNEES CLIMATIQUE
    /// </summary>
    [DataContract]
    public enum RT_Departement
    {
        /// <summary>
        /// Members use department numbers as values, and the zone code from the RentaRo_Enum label
        /// becomes the name suffix. For example, "Ain (H1 c)" gives Ain_H1c = 1.
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Ain (H1 c)")]
        Ain_H1c = 1,

        [XmlEnum("2")]
        [RentaRo_Enum("Aisne (H1 a)")]
        Aisne_H1a = 2,

        [XmlEnum("3")]
        [RentaRo_Enum("Allier (H1 c)")]

        Allier_H1c = 3,
        /// <summary>
        /// From here on, members carry only an XmlEnum code, with no RentaRo_Enum display
        /// label.
        /// </summary>
        [XmlEnum("4")]
        Alpes_de_Hautes_Provence_H2d = 4,
        [XmlEnum("5")]
        Hautes_Alpes_H1c = 5,
        [XmlEnum("6")]
        Alpes_Maritimes_H3 = 6,
        [XmlEnum("7")]
        Ardeche_H2_d = 7,
        [XmlEnum("8")]
        Ardenne_H1b = 8,
        [XmlEnum("9")]
        Ariege_H2c = 9,
        [XmlEnum("10")]
        Aube_H1b = 10,
        [XmlEnum("11")]
        Aude_H3 = 11,
        [XmlEnum("12")]
        Aveyron_H2c = 12,
        [XmlEnum("13")]
        Bouches_du_Rhone_H3 = 13,
        [XmlEnum("14")]
        Calvados_H1a = 14,
        [XmlEnum("15")]
        Cantal_H1c = 15,
        [XmlEnum("16")]
        Charente_H2b = 16,
        [XmlEnum("17")]
        Charente_Maritime_H2b = 17,
        [XmlEnum("18")]
        Cher_H2b = 18,
        [XmlEnum("19")]
        Correze_H1c = 19,
        /// <summary>
        /// Corse_du_Sud is 99 rather than a number in sequence, and it is placed between 19 and 21.
        /// No member has the value 20.
        /// </summary>
        [XmlEnum("99")]
        Corse_du_Sud_H3 = 99,
        [XmlEnum("21")]
        Cote_dOr_H1c = 21,
        /// <summary>
        /// Haute_Corse is 100. The two Corsican members are the only values above 95, so any check
        /// limited to 1 to 95 would leave them out.
        /// </summary>
        [XmlEnum("100")]
        Haute_Corse_H3 = 100,
        [XmlEnum("22")]
        Cotes_dArmor_H2a = 22,
        [XmlEnum("23")]
        Creuse_H1c = 23,
        [XmlEnum("24")]
        Dordogne_H2c = 24,
        [XmlEnum("25")]
        Doubs_H1c = 25,
        [XmlEnum("26")]
        Drome_H2d = 26,
        [XmlEnum("27")]
        Eure_H1a = 27,
        [XmlEnum("28")]
        Eure_et_Loire_H1a = 28,
        [XmlEnum("29")]
        Finistere_H2a = 29,
        [XmlEnum("30")]
        Gard_H3 = 30,
        [XmlEnum("31")]
        Haute_Garonne_H2c = 31,
        [XmlEnum("32")]
        Gers_H2c = 32,
        [XmlEnum("33")]
        Gironde_H2c = 33,
        [XmlEnum("34")]
        Herault_H3 = 34,
        [XmlEnum("35")]
        Ille_et_Vilaine_H2a = 35,
        [XmlEnum("36")]
        Indre_H2b = 36,
        [XmlEnum("37")]
        Indre_et_Loire_H2b = 37,
        [XmlEnum("38")]
        Isere_H1c = 38,
        [XmlEnum("39")]
        Jura_H1c = 39,
        [XmlEnum("40")]
        Landes_H2c = 40,
        [XmlEnum("41")]
        Loir_et_Cher_H2b = 41,
        [XmlEnum("42")]
        Loire_H1c = 42,
        [XmlEnum("43")]
        Haute_Loire_H1c = 43,
        [XmlEnum("44")]
        Loire_Atlantique_H2b = 44,
        [XmlEnum("45")]
        Loiret_H1b = 45,
        [XmlEnum("46")]
        Lot_H2c = 46,
        [XmlEnum("47")]
        Lot_et_Garonne_H2c = 47,
        [XmlEnum("48")]
        Lozere_H2d = 48,
        [XmlEnum("49")]
        Maine_et_Loire_H2b = 49,
        [XmlEnum("50")]
        Manche_H2a = 50,
        [XmlEnum("51")]
        Marne_H1b = 51,
        [XmlEnum("52")]
        Haute_Marne_H1b = 52,
        [XmlEnum("53")]
        Mayenne_H2b = 53,
        [XmlEnum("54")]
        Meurthe_et_Moselle_H1b = 54,
        [XmlEnum("55")]
        Meuse_H1b = 55,
        [XmlEnum("56")]
        Morbihan_H2a = 56,
        [XmlEnum("57")]
        Moselle_H1b = 57,
        [XmlEnum("58")]
        Nievre_H1b = 58,
        [XmlEnum("59")]
        Nord_H1a = 59,
        [XmlEnum("60")]
        Oise_H1a = 60,
        [XmlEnum("61")]
        Orne_H1a = 61,
        [XmlEnum("62")]
        Pas_de_Calais_H1a = 62,
        [XmlEnum("63")]
        Puy_de_Dome_H1c = 63,
        [XmlEnum("64")]
        Pyrenees_Atlantiques_H2c = 64,
        [XmlEnum("65")]
        Hautes_Pyrenees_H2c = 65,
        [XmlEnum("66")]
        Pyrenees_Orientales_H3 = 66,
        [XmlEnum("67")]
        Bas_Rhin_H1b = 67,
        [XmlEnum("68")]
        Haut_Rhin_H1b = 68,
        [XmlEnum("69")]
        Rhone_H1c = 69,
        [XmlEnum("70")]
        Haute_Saone_H1b = 70,
        [XmlEnum("71")]
        Saone_et_Loire_H1c = 71,
        [XmlEnum("72")]
        Sarthe_H2b = 72,
        [XmlEnum("73")]
        Savoie_H1c = 73,
        [XmlEnum("74")]
        Haute_Savoie_H1c = 74,
        [XmlEnum("75")]
        Paris_H1a = 75,
        [XmlEnum("76")]
        Seine_Maritime_H1a = 76,
        [XmlEnum("77")]
        Seine_et_Marne_H1a = 77,
        [XmlEnum("78")]
        Yvelines_H1a = 78,
        [XmlEnum("79")]
        Deux_Sevres_H2b = 79,
        [XmlEnum("80")]
        Somme_H1a = 80,
        [XmlEnum("81")]
        Tarn_H2c = 81,
        [XmlEnum("82")]
        Tarn_et_Garonne_H2c = 82,
        [XmlEnum("83")]
        Var_H3 = 83,
        [XmlEnum("84")]
        Vaucluse_H2d = 84,
        [XmlEnum("85")]
        Vendee_H2b = 85,
        [XmlEnum("86")]
        Vienne_H2b = 86,
        [XmlEnum("87")]
        Haute_Vienne_H1c = 87,
        [XmlEnum("88")]
        Vosges_H1b = 88,
        [XmlEnum("89")]
        Yonne_H1b = 89,
        [XmlEnum("90")]
        Territoire_de_Belfor_H1b = 90,
        [XmlEnum("91")]
        Essonne_H1a = 91,
        [XmlEnum("92")]
        Hauts_de_Seine_H1a = 92,
        [XmlEnum("93")]
        Seine_Saint_Denis_H1a = 93,
        [XmlEnum("94")]
        Val_de_Marne_H1a = 94,
        /// <summary>
        /// 95 is the highest value in the regular sequence.
        /// </summary>
        [XmlEnum("95")]
        Val_dOise_H1a = 95
    }

    //EXTENSION RE2020

    /// <summary>
    /// EXTENSION RE2020
    /// </summary>
    [DataContract]
    public enum RT_Position_Protection
    {
        /// <summary>
        /// Two positions, 0 for inside and 1 for outside, each with a French text.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Intérieure")]
        Interieure = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Extérieure")]
        Exterieure = 1
    }

    /// <summary>
    /// EXTENSION RE2020
    /// </summary>
    internal enum RT_Couleur_Protection
    {
        /// <summary>
        /// Internal and unserialized. The default 0 is Claire.
        /// </summary>
        Claire = 0,
        Sombre = 1
    }

    /***************GENERATEUR************/
    /// <summary>
    /// EXTENSION RE2020
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Captage
    {
        /// <summary>
        /// Sans_objet is 0, permanent running through the season is 1, and on/off operation
        /// according to energy demand is 2.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Marche permanente au cours de la saison de fonctionnement")]
        Marche_permanente_Au_Cours_Saison_Fonctionnement = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Tout ou rien en fonction de la demande en énergie")]
        Tout_Ou_Rien_Fonction_Demande_Energie = 2
    }

    /// <summary>
    /// EXTENSION RE2020 (PVT et Hydrogéneration)
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Pompe_Captage
    {
        /// <summary>
        /// Follows the same 0, 1, 2 layout as RT_Gestion_Captage: Sans_objet, on/off operation,
        /// then variable speed.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Fonctionnement tout ou rien")]
        Fonctionnement_Tout_Rien = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Fonctionnement à vitesse variable")]
        Fonctionnement_Vitesse_Variable = 2
    }

    /// <summary>
    /// EXTENSION RT : TH Ballon RE2020
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Thermostat_Ballon
    {
        /// <summary>
        /// Codes 0 to 2 stand for permanent, night-time and daytime heating.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Chauffage permanent")]
        Chauffage_Permanent = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage de nuit")]
        Chauffage_De_Nuit = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Chauffage de jour")]
        Chauffage_De_Jour = 2
    }

    /// <summary>
    /// Gestion d'extension
    /// </summary>
    [DataContract]
    public enum RT_Gestion_Thermostat_Ballon_Extension
    {
        /// <summary>
        /// Values 0 and 1 share their meaning with RT_Gestion_Thermostat_Ballon, but 2 here is
        /// Autre rather than daytime heating. Casting a 2 between the two enums therefore changes
        /// what it means.
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Chauffage permanent RE2020")]
        Chauffage_Permanent = 0,
        [XmlEnum("1")]
        [RentaRo_Enum("Chauffage de nuit RE2020")]
        Chauffage_De_Nuit = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Autre défini par l'extension")]
        Autre = 2,
    }

    public static class RT_Ext_Constantes
    {
        /// <summary>
        /// As a const, this text is copied into every assembly compiled against it, so changing it
        /// takes effect there only after those assemblies are rebuilt. "Extensions" is a bare
        /// relative folder name with no base path given here.
        /// </summary>
        public const string extensionsDirectoryPath = "Extensions";
        /// <summary>
        /// French text saying the value has no meaning. Being const, it is copied into callers in
        /// the same way.
        /// </summary>
        public const string ObsoleteEnumValue = "Cette valeur n'a pas de sens";
    }

    [DataContract]
    public enum RT_Nature_Ballon
    {
        /// <summary>
        /// Sans_objet is 0, then five tank natures are coded 1 to 5. Electric vertical tanks are
        /// split at 75 L: at or above that volume gives 2, and below it gives 3.
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,

        [XmlEnum("1")]
        [RentaRo_Enum("Ballon ECS effet Joule horizontal")]
        Ballon_ECS_Effet_Joule_Horizontal = 1,
        [XmlEnum("2")]
        [RentaRo_Enum("Ballon ECS effet Joule vertical de volume supérieur ou égal à 75L")]
        Ballon_ECS_Effet_Joule_Vertical_Volume_Superieur_ou_Egal_75L = 2,
        [XmlEnum("3")]
        [RentaRo_Enum("Ballon ECS effet Joule vertical de volume inférieur à 75L")]
        Ballon_ECS_Effet_Joule_Vertical_Volume_Inferieur_75L = 3,
        [XmlEnum("4")]
        [RentaRo_Enum("Ballon solaire")]
        Ballon_Solaire = 4,
        [XmlEnum("5")]
        [RentaRo_Enum("Autre type de ballon")]
        Autre_Ballon = 5,
    }

    /// <summary>
    /// EXTENSION RE2020
    /// </summary>
    [DataContract]
    public enum RT_Oui_Non
    {
        /// <summary>
        /// Non is 0, so a default value reads as Non. Oui is 1.
        /// </summary>
        [XmlEnum("0")]
        Non = 0,
        [XmlEnum("1")]
        Oui = 1
    }    

    /// <summary>
    /// EXTENSION RT : Mode de calcul
    /// </summary>
    [DataContract]
    public enum RT_Mode_de_calcul
    {
        /// <summary>
        /// Four calculation modes are coded 0 to 3, with no RentaRo_Enum text. Th_B is the default.
        /// </summary>
        [XmlEnum("0")]
        Th_B = 0,
        [XmlEnum("1")]
        Th_D = 1,
        [XmlEnum("2")]
        Th_D_et_C = 2,
        [XmlEnum("3")]
        Th_DBC = 3
    }    
}
