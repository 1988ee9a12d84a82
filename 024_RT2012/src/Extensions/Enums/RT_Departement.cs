using RentaRo;
using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RT2012.Extensions.Enums
{
    /// <summary>
    ///  RT_Departement:List des départements de Zone Climatiques
    /// </summary>
    [DataContract]
    public enum RT_Departement
    {
        /// <summary>
        /// Zone H1 c (1)
        /// </summary>
        [RentaRo_EnumAttribute("Ain (H1 c)")]
        [XmlEnum("1")]
        Ain_H1c = 1,

        /// <summary>
        /// Zone H1 a (2)
        /// </summary>
        [RentaRo_EnumAttribute("Aisne (H1 a)")]
        [XmlEnum("2")]
        Aisne_H1a = 2,

        /// <summary>
        /// Zone H1 c (3)
        /// </summary>
        [RentaRo_EnumAttribute("Allier (H1 c)")]
        [XmlEnum("3")]
        Allier_H1c = 3,

        /// <summary>
        /// Alpes-de-Haute-Provence (H2d) (4)
        /// </summary>
        [XmlEnum("4")]
        Alpes_de_Hautes_Provence_H2d = 4,
        /// <summary>
        /// Hautes-Alpes (H1c) (5)
        /// </summary>
        [XmlEnum("5")]
        Hautes_Alpes_H1c = 5,
        /// <summary>
        /// Alpes-Maritimes (H3d) (6)
        /// </summary>
        [XmlEnum("6")]
        Alpes_Maritimes_H3d = 6,
        /// <summary>
        /// Ardeche (H2 d) (7)
        /// </summary>
        [XmlEnum("7")]
        Ardeche_H2_d = 7,
        /// <summary>
        /// Ardenne (H1b) (8)
        /// </summary>
        [XmlEnum("8")]
        Ardenne_H1b = 8,
        /// <summary>
        /// Ariege (H2c) (9)
        /// </summary>
        [XmlEnum("9")]
        Ariege_H2c = 9,
        /// <summary>
        /// Aube (H1b) (10)
        /// </summary>
        [XmlEnum("10")]
        Aube_H1b = 10,
        /// <summary>
        /// Aude (H3) (11)
        /// </summary>
        [XmlEnum("11")]
        Aude_H3 = 11,
        /// <summary>
        /// Aveyron (H2c) (12)
        /// </summary>
        [XmlEnum("12")]
        Aveyron_H2c = 12,
        /// <summary>
        /// Bouches-du-Rhone (H3) (13)
        /// </summary>
        [XmlEnum("13")]
        Bouches_du_Rhone_H3 = 13,
        /// <summary>
        /// Calvados (H1a) (14)
        /// </summary>
        [XmlEnum("14")]
        Calvados_H1a = 14,
        /// <summary>
        /// Cantal (H1c) (15)
        /// </summary>
        [XmlEnum("15")]
        Cantal_H1c = 15,
        /// <summary>
        /// Charente (H2b) (16)
        /// </summary>
        [XmlEnum("16")]
        Charente_H2b = 16,
        /// <summary>
        /// Charente-Maritime (H2b) (17)
        /// </summary>
        [XmlEnum("17")]
        Charente_Maritime_H2b = 17,
        /// <summary>
        /// Cher (H2b) (18)
        /// </summary>
        [XmlEnum("18")]
        Cher_H2b = 18,
        /// <summary>
        /// Correze (H1c) (19)
        /// </summary>
        [XmlEnum("19")]
        Correze_H1c = 19,

        /// <summary>
        /// Corse-du-Sud (H3) (99)
        /// </summary>
        [XmlEnum("99")]
        Corse_du_Sud_H3 = 99,

        /// <summary>
        /// Cote-d'Or (H1c) (21)
        /// </summary>
        [XmlEnum("21")]
        Cote_dOr_H1c = 21,

        /// <summary>
        /// Haute-Corse (H3) (100)
        /// </summary>
        [XmlEnum("100")]
        Haute_Corse_H3 = 100,

        /// <summary>
        /// Cotes-d'Armor (H2a) (22)
        /// </summary>
        [XmlEnum("22")]
        Cotes_dArmor_H2a = 22,

        /// <summary>
        /// Creuse (H1c) (23)
        /// </summary>
        [XmlEnum("23")]
        Creuse_H1c = 23,

        /// <summary>
        /// Dordogne (H2c) (24)
        /// </summary>
        [XmlEnum("24")]
        Dordogne_H2c = 24,

        /// <summary>
        /// Doubs (H1c) (25)
        /// </summary>
        [XmlEnum("25")]
        Doubs_H1c = 25,

        /// <summary>
        /// DDrome (H2d) (26)
        /// </summary>
        [XmlEnum("26")]
        Drome_H2d = 26,

        /// <summary>
        /// Eure (H1a) (27)
        /// </summary>
        [XmlEnum("27")]
        Eure_H1a = 27,

        /// <summary>
        /// Eure-et-Loire (H1a) (28)
        /// </summary>
        [XmlEnum("28")]
        Eure_et_Loire_H1a = 28,

        /// <summary>
        /// Finistere (H2a) (29)
        /// </summary>
        [XmlEnum("29")]
        Finistere_H2a = 29,

        /// <summary>
        /// Gard (H3) (30)
        /// </summary>
        [XmlEnum("30")]
        Gard_H3 = 30,

        /// <summary>
        /// Haute-Garonne (H2c) (31)
        /// </summary>
        [XmlEnum("31")]
        Haute_Garonne_H2c = 31,

        /// <summary>
        /// Gers (H2c) (32)
        /// </summary>
        [XmlEnum("32")]
        Gers_H2c = 32,

        /// <summary>
        /// Gironde (H2c) (33)
        /// </summary>
        [XmlEnum("33")]
        Gironde_H2c = 33,

        /// <summary>
        /// Herault (H3) (34)
        /// </summary>
        [XmlEnum("34")]
        Herault_H3 = 34,

        /// <summary>
        /// Ille-et-Vilaine (H2a) (35)
        /// </summary>
        [XmlEnum("35")]
        Ille_et_Vilaine_H2a = 35,

        /// <summary>
        /// Indre (H2b) (36)
        /// </summary>
        [XmlEnum("36")]
        Indre_H2b = 36,

        /// <summary>
        /// Indre-et-Loire (H2b) (37)
        /// </summary>
        [XmlEnum("37")]
        Indre_et_Loire_H2b = 37,

        /// <summary>
        /// Isere (H1 c) (38)
        /// </summary>
        [XmlEnum("38")]
        Isere_H1c = 38,

        /// <summary>
        /// Jura (H1c) (39)
        /// </summary>
        [XmlEnum("39")]
        Jura_H1c = 39,

        /// <summary>
        /// Landes (H2c) (40)
        /// </summary>
        [XmlEnum("40")]
        Landes_H2c = 40,

        /// <summary>
        /// Loir-et-Cher (H2b) (41)
        /// </summary>
        [XmlEnum("41")]
        Loir_et_Cher_H2b = 41,

        /// <summary>
        /// Loire (H1c) (42)
        /// </summary>
        [XmlEnum("42")]
        Loire_H1c = 42,

        /// <summary>
        /// Haute-Loire (H1c) (43)
        /// </summary>
        [XmlEnum("43")]
        Haute_Loire_H1c = 43,

        /// <summary>
        /// Loire-Atlantique (H2b) (44)
        /// </summary>
        [XmlEnum("44")]
        Loire_Atlantique_H2b = 44,

        /// <summary>
        /// Loiret (H1b) (45)
        /// </summary>
        [XmlEnum("45")]
        Loiret_H1b = 45,

        /// <summary>
        /// Lot (H2c) (46)
        /// </summary>
        [XmlEnum("46")]
        Lot_H2c = 46,

        /// <summary>
        /// Lot-et-Garonne (H2c) (47)
        /// </summary>
        [XmlEnum("47")]
        Lot_et_Garonne_H2c = 47,

        /// <summary>
        /// Lozere (H2d) (48)
        /// </summary>
        [XmlEnum("48")]
        Lozere_H2d = 48,

        /// <summary>
        /// Maine-et-Loire (H2b) (49)
        /// </summary>
        [XmlEnum("49")]
        Maine_et_Loire_H2b = 49,

        /// <summary>
        /// Manche (H2a) (50)
        /// </summary>
        [XmlEnum("50")]
        Manche_H2a = 50,

        /// <summary>
        /// Marne (H1b) (51)
        /// </summary>
        [XmlEnum("51")]
        Marne_H1b = 51,

        /// <summary>
        /// Haute-Marne (H1b) (52)
        /// </summary>
        [XmlEnum("52")]
        Haute_Marne_H1b = 52,

        /// <summary>
        /// Mayenne (H2b) (53)
        /// </summary>
        [XmlEnum("53")]
        Mayenne_H2b = 53,

        /// <summary>
        /// Meurthe-et-Moselle (H1b) (54)
        /// </summary>
        [XmlEnum("54")]
        Meurthe_et_Moselle_H1b = 54,

        /// <summary>
        /// Meuse (H1b) (55)
        /// </summary>
        [XmlEnum("55")]
        Meuse_H1b = 55,

        /// <summary>
        /// Morbihan (H2a) (56)
        /// </summary>
        [XmlEnum("56")]
        Morbihan_H2a = 56,

        /// <summary>
        /// Moselle (H1b) (57)
        /// </summary>
        [XmlEnum("57")]
        Moselle_H1b = 57,

        /// <summary>
        /// Nievre (H1b) (58)
        /// </summary>
        [XmlEnum("58")]
        Nievre_H1b = 58,

        /// <summary>
        /// Nord (H1a) (59)
        /// </summary>
        [XmlEnum("59")]
        Nord_H1a = 59,

        /// <summary>
        /// Oise (H1a) (60)
        /// </summary>
        [XmlEnum("60")]
        Oise_H1a = 60,

        /// <summary>
        /// Orne (H1a) (61)
        /// </summary>
        [XmlEnum("61")]
        Orne_H1a = 61,

        /// <summary>
        /// Pas-de-Calais (H1a) (62)
        /// </summary>
        [XmlEnum("62")]
        Pas_de_Calais_H1a = 62,

        /// <summary>
        /// Puy-de-Dome (H1c) (63)
        /// </summary>
        [XmlEnum("63")]
        Puy_de_Dome_H1c = 63,

        /// <summary>
        /// Pyrenees-Atlantiques (H2c) (64)
        /// </summary>
        [XmlEnum("64")]
        Pyrenees_Atlantiques_H2c = 64,

        /// <summary>
        /// Hautes-Pyrenees (H2c) (65)
        /// </summary>
        [XmlEnum("65")]
        Hautes_Pyrenees_H2c = 65,

        /// <summary>
        /// Pyrenees-Orientales (H3) (66)
        /// </summary>
        [XmlEnum("66")]
        Pyrenees_Orientales_H3 = 66,

        /// <summary>
        /// Bas-Rhin (H1b) (67)
        /// </summary>
        [XmlEnum("67")]
        Bas_Rhin_H1b = 67,

        /// <summary>
        /// Haut-Rhin (H1b) (68)
        /// </summary>
        [XmlEnum("68")]
        Haut_Rhin_H1b = 68,

        /// <summary>
        /// Rhone (H1c) (69)
        /// </summary>
        [XmlEnum("69")]
        Rhone_H1c = 69,

        /// <summary>
        /// Haute-Saone (H1b) (70)
        /// </summary>
        [XmlEnum("70")]
        Haute_Saone_H1b = 70,

        /// <summary>
        /// Saone-et-Loire (H1c) (71)
        /// </summary>
        [XmlEnum("71")]
        Saone_et_Loire_H1c = 71,

        /// <summary>
        /// Sarthe (H2b) (72)
        /// </summary>
        [XmlEnum("72")]
        Sarthe_H2b = 72,

        /// <summary>
        /// Savoie (H1c) (73)
        /// </summary>
        [XmlEnum("73")]
        Savoie_H1c = 73,

        /// <summary>
        /// Haute-Savoie (H1c) (74)
        /// </summary>
        [XmlEnum("74")]
        Haute_Savoie_H1c = 74,

        /// <summary>
        /// Paris (H1a) (75)
        /// </summary>
        [XmlEnum("75")]
        Paris_H1a = 75,

        /// <summary>
        /// Seine-Maritime (H1a) (76)
        /// </summary>
        [XmlEnum("76")]
        Seine_Maritime_H1a = 76,

        /// <summary>
        /// Seine-et-Marne (H1a) (77)
        /// </summary>
        [XmlEnum("77")]
        Seine_et_Marne_H1a = 77,

        /// <summary>
        /// Yvelines (H1a) (78)
        /// </summary>
        [XmlEnum("78")]
        Yvelines_H1a = 78,

        /// <summary>
        /// Deux-Sevres (H2b) (79)
        /// </summary>
        [XmlEnum("79")]
        Deux_Sevres_H2b = 79,

        /// <summary>
        /// Somme (H1a) (80)
        /// </summary>
        [XmlEnum("80")]
        Somme_H1a = 80,

        /// <summary>
        /// Tarn (H2c) (81)
        /// </summary>
        [XmlEnum("81")]
        Tarn_H2c = 81,

        /// <summary>
        /// Tarn-et-Garonne (H2c) (82)
        /// </summary>
        [XmlEnum("82")]
        Tarn_et_Garonne_H2c = 82,

        /// <summary>
        /// Var (H3) (83)
        /// </summary>
        [XmlEnum("83")]
        Var_H3 = 83,

        /// <summary>
        /// Vaucluse (H2d) (84)
        /// </summary>
        [XmlEnum("84")]
        Vaucluse_H2d = 84,

        /// <summary>
        /// Vendee (H2b) (85)
        /// </summary>
        [XmlEnum("85")]
        Vendee_H2b = 85,

        /// <summary>
        /// Vienne (H2b) (86)
        /// </summary>
        [XmlEnum("86")]
        Vienne_H2b = 86,

        /// <summary>
        /// Haute-Vienne (H1c) (87)
        /// </summary>
        [XmlEnum("87")]
        Haute_Vienne_H1c = 87,

        /// <summary>
        /// Vosges (H1b) (88)
        /// </summary>
        [XmlEnum("88")]
        Vosges_H1b = 88,

        /// <summary>
        /// Yonne (H1b) (89)
        /// </summary>
        [XmlEnum("89")]
        Yonne_H1b = 89,

        /// <summary>
        /// Territoire-de-Belfor (H1b) (90)
        /// </summary>
        [XmlEnum("90")]
        Territoire_de_Belfor_H1b = 90,

        /// <summary>
        /// Essonne (H1a) (91)
        /// </summary>
        [XmlEnum("91")]
        Essonne_H1a = 91,

        /// <summary>
        /// Hauts-de-Seine (H1a) (92)
        /// </summary>
        [XmlEnum("92")]
        Hauts_de_Seine_H1a = 92,

        /// <summary>
        /// Seine-Saint-Denis (H1a) (93)
        /// </summary>
        [XmlEnum("93")]
        Seine_Saint_Denis_H1a = 93,

        /// <summary>
        /// Val-de-Marne (H1a) (94)
        /// </summary>
        [XmlEnum("94")]
        Val_de_Marne_H1a = 94,

        /// <summary>
        /// Val-d'Oise(H1a) (95)
        /// </summary>
        [XmlEnum("95")]
        Val_dOise_H1a = 95
    }
}
