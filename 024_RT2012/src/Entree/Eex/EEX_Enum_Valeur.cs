using RentaRo;
using System.Xml.Serialization;

namespace RT2012.Entree.Eex
{
    /// <summary>
    /// Enumération des classes d'altitude
    /// </summary>
    public enum E_Classe_Altitude
    {
        /// <summary>
        /// Entre 0m et 400m inclus
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Entre 0m et 400m inclus")]
        Entre_0m_et_400m_inclus = 0,
        /// <summary>
        /// Entre 400m et 800m inclus
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Entre 400m et 800m inclus")]
        Entre_400m_et_800m_inclus = 1,
        /// <summary>
        /// Supérieure à 800m
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Supérieure à 800m")]
        Superieure_a_800m = 2,
    }

    /// <summary>
    /// Enumération des départements
    /// </summary>
    public enum E_Departement
    {
        /// <summary>
        /// 1 - Ain
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Ain (H1 c)")]
        Ain_H1c = 1,
        /// <summary>
        /// 2 - Aisne
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Aisne (H1 a)")]
        Aisne_H1a = 2,
        /// <summary>
        /// 3 - Allier
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("Allier (H1 c)")]
        Allier_H1c = 3,
        /// <summary>
        /// 4 - Alpes-de-Haute-Provence
        /// </summary>
        [XmlEnum("4")]
        Alpes_de_Hautes_Provence_H2d = 4,
        /// <summary>
        /// 5 - Hautes-Alpes
        /// </summary>
        [XmlEnum("5")]
        Hautes_Alpes_H1c = 5,
        /// <summary>
        /// 6 - Alpes-Maritimes
        /// </summary>
        [XmlEnum("6")]
        Alpes_Maritimes_H3d = 6,
        /// <summary>
        /// 7 - Ardèche
        /// </summary>
        [XmlEnum("7")]
        Ardeche_H2_d = 7,
        /// <summary>
        /// 8 - Ardenne
        /// </summary>
        [XmlEnum("8")]
        Ardenne_H1b = 8,
        /// <summary>
        /// 9 - Ariège
        /// </summary>
        [XmlEnum("9")]
        Ariege_H2c = 9,
        /// <summary>
        /// 10 - Aube
        /// </summary>
        [XmlEnum("10")]
        Aube_H1b = 10,
        /// <summary>
        /// 11 - Aude
        /// </summary>
        [XmlEnum("11")]
        Aude_H3 = 11,
        /// <summary>
        /// 12 - Aveyron
        /// </summary>
        [XmlEnum("12")]
        Aveyron_H2c = 12,
        /// <summary>
        /// 13 - Bouches-du-Rhône
        /// </summary>
        [XmlEnum("13")]
        Bouches_du_Rhone_H3 = 13,
        /// <summary>
        /// 14 - Calvados
        /// </summary>
        [XmlEnum("14")]
        Calvados_H1a = 14,
        /// <summary>
        /// 15 - Cantal
        /// </summary>
        [XmlEnum("15")]
        Cantal_H1c = 15,
        /// <summary>
        /// 16 - Charente
        /// </summary>
        [XmlEnum("16")]
        Charente_H2b = 16,
        /// <summary>
        /// 17 - Charente-Maritime
        /// </summary>
        [XmlEnum("17")]
        Charente_Maritime_H2b = 17,
        /// <summary>
        /// 18 - Cher
        /// </summary>
        [XmlEnum("18")]
        Cher_H2b = 18,
        /// <summary>
        /// 19 - Corrèze
        /// </summary>
        [XmlEnum("19")]
        Correze_H1c = 19,
        /// <summary>
        /// 20a - Corse-du-Sud
        /// </summary>
        [XmlEnum("99")]
        Corse_du_Sud_H3 = 99,
        /// <summary>
        /// 21 - Côte-d’Or
        /// </summary>
        [XmlEnum("21")]
        Cote_dOr_H1c = 21,
        /// <summary>
        /// 20b - Haute-Corse
        /// </summary>
        [XmlEnum("100")]
        Haute_Corse_H3 = 100,
        /// <summary>
        /// 22 - Côtes-d’Armor
        /// </summary>
        [XmlEnum("22")]
        Cotes_dArmor_H2a = 22,
        /// <summary>
        /// 23 - Creuse
        /// </summary>
        [XmlEnum("23")]
        Creuse_H1c = 23,
        /// <summary>
        /// 24 - Dordogne
        /// </summary>
        [XmlEnum("24")]
        Dordogne_H2c = 24,
        /// <summary>
        /// 25 - Doubs
        /// </summary>
        [XmlEnum("25")]
        Doubs_H1c = 25,
        /// <summary>
        /// 26 - Drôme
        /// </summary>
        [XmlEnum("26")]
        Drome_H2d = 26,
        /// <summary>
        /// 27 - Eure
        /// </summary>
        [XmlEnum("27")]
        Eure_H1a = 27,
        /// <summary>
        /// 28 - Eure-et-Loir
        /// </summary>
        [XmlEnum("28")]
        Eure_et_Loire_H1a = 28,
        /// <summary>
        /// 29 - Finistère
        /// </summary>
        [XmlEnum("29")]
        Finistere_H2a = 29,
        /// <summary>
        /// 30 - Gard
        /// </summary>
        [XmlEnum("30")]
        Gard_H3 = 30,
        /// <summary>
        /// 31 - Haute-Garonne
        /// </summary>
        [XmlEnum("31")]
        Haute_Garonne_H2c = 31,
        /// <summary>
        /// 32 - Gers
        /// </summary>
        [XmlEnum("32")]
        Gers_H2c = 32,
        /// <summary>
        /// 33 - Gironde
        /// </summary>
        [XmlEnum("33")]
        Gironde_H2c = 33,
        /// <summary>
        /// 34 - Hérault
        /// </summary>
        [XmlEnum("34")]
        Herault_H3 = 34,
        /// <summary>
        /// 35 - Ille-et-Vilaine
        /// </summary>
        [XmlEnum("35")]
        Ille_et_Vilaine_H2a = 35,
        /// <summary>
        /// 36 - Indre
        /// </summary>
        [XmlEnum("36")]
        Indre_H2b = 36,
        /// <summary>
        /// 37 - Indre-et-Loire
        /// </summary>
        [XmlEnum("37")]
        Indre_et_Loire_H2b = 37,
        /// <summary>
        /// 38 - Isère
        /// </summary>
        [XmlEnum("38")]
        Isere_H1c = 38,
        /// <summary>
        /// 39 - Jura
        /// </summary>
        [XmlEnum("39")]
        Jura_H1c = 39,
        /// <summary>
        /// 40 - Landes
        /// </summary>
        [XmlEnum("40")]
        Landes_H2c = 40,
        /// <summary>
        /// 41 - Loir-et-Cher
        /// </summary>
        [XmlEnum("41")]
        Loir_et_Cher_H2b = 41,
        /// <summary>
        /// 42 - Loire
        /// </summary>
        [XmlEnum("42")]
        Loire_H1c = 42,
        /// <summary>
        /// 43 - Haute-Loire
        /// </summary>
        [XmlEnum("43")]
        Haute_Loire_H1c = 43,
        /// <summary>
        /// 44 - Loire-Atlantique
        /// </summary>
        [XmlEnum("44")]
        Loire_Atlantique_H2b = 44,
        /// <summary>
        /// 45 - Loiret
        /// </summary>
        [XmlEnum("45")]
        Loiret_H1b = 45,
        /// <summary>
        /// 46 - Lot
        /// </summary>
        [XmlEnum("46")]
        Lot_H2c = 46,
        /// <summary>
        /// 47 - Lot-et-Garonne
        /// </summary>
        [XmlEnum("47")]
        Lot_et_Garonne_H2c = 47,
        /// <summary>
        /// 48 - Lozère
        /// </summary>
        [XmlEnum("48")]
        Lozere_H2d = 48,
        /// <summary>
        /// 49 - Maine-et-Loire
        /// </summary>
        [XmlEnum("49")]
        Maine_et_Loire_H2b = 49,
        /// <summary>
        /// 50 - Manche
        /// </summary>
        [XmlEnum("50")]
        Manche_H2a = 50,
        /// <summary>
        /// 51 - Marne
        /// </summary>
        [XmlEnum("51")]
        Marne_H1b = 51,
        /// <summary>
        /// 52 - Haute-Marne
        /// </summary>
        [XmlEnum("52")]
        Haute_Marne_H1b = 52,
        /// <summary>
        /// 53 - Mayenne
        /// </summary>
        [XmlEnum("53")]
        Mayenne_H2b = 53,
        /// <summary>
        /// 54 - Meurthe-et-Moselle
        /// </summary>
        [XmlEnum("54")]
        Meurthe_et_Moselle_H1b = 54,
        /// <summary>
        /// 55 - Meusse 
        /// </summary>
        [XmlEnum("55")]
        Meuse_H1b = 55,
        /// <summary>
        /// 56 - Morbihan 
        /// </summary>
        [XmlEnum("56")]
        Morbihan_H2a = 56,
        /// <summary>
        /// 57 - Moselle 
        /// </summary>
        [XmlEnum("57")]
        Moselle_H1b = 57,
        /// <summary>
        /// 58 - Nièvre 
        /// </summary>
        [XmlEnum("58")]
        Nievre_H1b = 58,
        /// <summary>
        /// 59 - Nord  
        /// </summary>
        [XmlEnum("59")]
        Nord_H1a = 59,
        /// <summary>
        /// 60 - Oise  
        /// </summary>
        [XmlEnum("60")]
        Oise_H1a = 60,
        /// <summary>
        /// 61 - Orne  
        /// </summary>
        [XmlEnum("61")]
        Orne_H1a = 61,
        /// <summary>
        /// 62 - Pas-de-Calais  
        /// </summary>
        [XmlEnum("62")]
        Pas_de_Calais_H1a = 62,
        /// <summary>
        /// 63 - Puy-de-Dôme  
        /// </summary>
        [XmlEnum("63")]
        Puy_de_Dome_H1c = 63,
        /// <summary>
        /// 64 - Pyrénées-Atlantiques  
        /// </summary>
        [XmlEnum("64")]
        Pyrenees_Atlantiques_H2c = 64,
        /// <summary>
        /// 65 - Hautes-Pyrénées  
        /// </summary>
        [XmlEnum("65")]
        Hautes_Pyrenees_H2c = 65,
        /// <summary>
        /// 66 - Pyénées-Orientales  
        /// </summary>
        [XmlEnum("66")]
        Pyrenees_Orientales_H3 = 66,
        /// <summary>
        /// 67 - Bas-Rhin  
        /// </summary>
        [XmlEnum("67")]
        Bas_Rhin_H1b = 67,
        /// <summary>
        /// 68 - Haut-Rhin  
        /// </summary>
        [XmlEnum("68")]
        Haut_Rhin_H1b = 68,
        /// <summary>
        /// 69 - Rhône  
        /// </summary>
        [XmlEnum("69")]
        Rhone_H1c = 69,
        /// <summary>
        /// 70 - Haute-Saône  
        /// </summary>
        [XmlEnum("70")]
        Haute_Saone_H1b = 70,
        /// <summary>
        /// 71 - Saôn-et-Loire  
        /// </summary>
        [XmlEnum("71")]
        Saone_et_Loire_H1c = 71,
        /// <summary>
        /// 72 - Sarthe  
        /// </summary>
        [XmlEnum("72")]
        Sarthe_H2b = 72,
        /// <summary>
        /// 73 - Savoie  
        /// </summary>
        [XmlEnum("73")]
        Savoie_H1c = 73,
        /// <summary>
        /// 74 - Haute-Savoie  
        /// </summary>
        [XmlEnum("74")]
        Haute_Savoie_H1c = 74,
        /// <summary>
        /// 75 - Paris 
        /// </summary>
        [XmlEnum("75")]
        Paris_H1a = 75,
        /// <summary>
        /// 76 - Seine-Maritime  
        /// </summary>
        [XmlEnum("76")]
        Seine_Maritime_H1a = 76,
        /// <summary>
        /// 77 - Seine-et-Marne  
        /// </summary>
        [XmlEnum("77")]
        Seine_et_Marne_H1a = 77,
        /// <summary>
        /// 78 - Yvelines  
        /// </summary>
        [XmlEnum("78")]
        Yvelines_H1a = 78,
        /// <summary>
        /// 79 - Deux-Sèvres  
        /// </summary>
        [XmlEnum("79")]
        Deux_Sevres_H2b = 79,
        /// <summary>
        /// 80 - Somme  
        /// </summary>
        [XmlEnum("80")]
        Somme_H1a = 80,
        /// <summary>
        /// 81 - Tarn  
        /// </summary>
        [XmlEnum("81")]
        Tarn_H2c = 81,
        /// <summary>
        /// 82 - Tarn-et-Garonne  
        /// </summary>
        [XmlEnum("82")]
        Tarn_et_Garonne_H2c = 82,
        /// <summary>
        /// 83 - Var  
        /// </summary>
        [XmlEnum("83")]
        Var_H3 = 83,
        /// <summary>
        /// 84 - Vaucluse  
        /// </summary>
        [XmlEnum("84")]
        Vaucluse_H2d = 84,
        /// <summary>
        /// 85 - Vendée  
        /// </summary>
        [XmlEnum("85")]
        Vendee_H2b = 85,
        /// <summary>
        /// 86 - Vienne  
        /// </summary>
        [XmlEnum("86")]
        Vienne_H2b = 86,
        /// <summary>
        /// 87 - Haute-Vienne  
        /// </summary>
        [XmlEnum("87")]
        Haute_Vienne_H1c = 87,
        /// <summary>
        /// 88 - Vosges  
        /// </summary>
        [XmlEnum("88")]
        Vosges_H1b = 88,
        /// <summary>
        /// 89 - Yonne  
        /// </summary>
        [XmlEnum("89")]
        Yonne_H1b = 89,
        /// <summary>
        /// 90 - Territoire de Belfort  
        /// </summary>
        [XmlEnum("90")]
        Territoire_de_Belfor_H1b = 90,
        /// <summary>
        /// 91 - Essonne  
        /// </summary>
        [XmlEnum("91")]
        Essonne_H1a = 91,
        /// <summary>
        /// 92 - Hauts-de-Seine  
        /// </summary>
        [XmlEnum("92")]
        Hauts_de_Seine_H1a = 92,
        /// <summary>
        /// 93 - Seine-Saint-Denis  
        /// </summary>
        [XmlEnum("93")]
        Seine_Saint_Denis_H1a = 93,
        /// <summary>
        /// 94 - Val-de-Marne  
        /// </summary>
        [XmlEnum("94")]
        Val_de_Marne_H1a = 94,
        /// <summary>
        /// 95 - Val-d’Oise  
        /// </summary>
        [XmlEnum("95")]
        Val_dOise_H1a = 95,
    }

    /// <summary>
    /// Enumère les valeurs possibles pour le mode de calcul de la qualité du bâti
    /// </summary>
    enum E_Mode_Calcul_D
    {
        /// <summary>
        /// Utilisation des ponts thermiques de base pour l'abaque des ThD
        /// </summary>
        [System.Xml.Serialization.XmlEnum("0")]
        Calcul_ThDB = 0,
        /// <summary>
        /// Utilisation des ponts thermiques certifiés
        /// pour l'abaque des ThD
        /// </summary>
        [System.Xml.Serialization.XmlEnum("1")]
        Calcul_ThDC = 1,
        /// <summary>
        /// Utilisation des ponts thermiques de base et des ponts thermiques certifiés
        /// pour l'abaque des ThD
        /// </summary>
        [System.Xml.Serialization.XmlEnum("2")]
        Calcul_ThDB_ThDC = 2,
    }

    /// <summary>
    /// Enumère les valeurs possibles pour le mode de calcul de la qualité du bâti
    /// en froid.
    /// </summary>
    enum E_Mode_Calcul_E
    {
        /// <summary>
        /// Utilisation des ponts thermiques de base pour le calcul de ThE :
        /// non recommandé
        /// </summary>
        [System.Xml.Serialization.XmlEnum("0")]
        Calcul_ThRef_ThEB = 0,
        /// <summary>
        /// Utilisation des ponts thermiques certifiés pour le calcul de ThE :
        /// non recommandé
        /// </summary>
        [System.Xml.Serialization.XmlEnum("1")]
        Calcul_ThRef_ThEC = 1,
        /// <summary>
        /// Utilisation conjointe des ponts thermiques de base et des ponts 
        /// thermiques certifiés pour le calcul de ThE : recommandé
        /// </summary>
        [System.Xml.Serialization.XmlEnum("2")]
        Calcul_ThRef_ThEB_ThEC = 2,
    }
}
