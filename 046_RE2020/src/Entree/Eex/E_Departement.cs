namespace RE2020.Entree.Eex
{
    ///<summary>
    /// "Ain"
    /// "Aisne"
    /// "Allier"
    /// "Alpes de Hautes Provence"
    /// "Alpes Maritimes"
    /// "Ardeche"
    /// "Ardenne"
    /// "Ariege"
    /// "Aube"
    /// "Aude"
    /// "Aveyron"
    /// "Bouche du Rhone"
    /// "Calvados"
    /// "Cantal"
    /// "Charente"
    /// "Charente Maritime"
    /// "Cher"
    /// "Correze"
    /// "Corse du Sud"
    /// "Cote d'Or"
    /// "Cotes d'Armor"
    /// "Creuse"
    /// "Dordogne"
    /// "Doubs"
    /// "Drome"
    /// "Eure"
    /// "Eure et Loire"
    /// "Finistere"
    /// "Gard"
    /// "Garonne"
    /// "Gers"
    /// "Gironde"
    /// "Haute Corse"
    /// "Haute Loire"
    /// "Haute Marne"
    /// "Haute Saone"
    /// "Haute Savoie"
    /// "Haute Vienne"
    /// "Hautes Alpes"
    /// "Hautes Pyrenees"
    /// "Hauts de Seine"
    /// "Herault"
    /// "Ille et Vilaine"
    /// "Indre"
    /// "Indre et Loire"
    /// "Isere"
    /// "Jura"
    /// "Landes"
    /// "Loir et Cher"
    /// "Loire"
    /// "Loire Atlantique"
    /// "Loiret"
    /// "Lot"
    /// "Lot et Garonne"
    /// "Lozere"
    /// "Maine et Loire"
    /// "Manche"
    /// "Marne"
    /// "Mayenne"
    /// "Meurthe et Moselle"
    /// "Meuse"
    /// "Morbihan"
    /// "Moselle"
    /// "Nievre"
    /// "Nord"
    /// "Oise"
    /// "Orne"
    /// "Paris"
    /// "Pas de Calais"
    /// "Puy de Dome"
    /// "Pyrenees Atlantiques"
    /// "Pyrenees Orientales"
    /// "Yvelines",
    /// "Rhone"
    /// "Saone et Loire"
    /// "Sarthe"
    /// "Savoie"
    /// "Seine et Marne"
    /// "Seine Maritime"
    /// "Seine Saint Denis"
    /// "Somme"
    /// "Tarn"
    /// "Tarn et Garonne"
    /// "Territoire de Belfor"
    /// "Val de Marne"
    /// "Val d'Oise"
    /// "Var"
    /// "Vaucluse"
    /// "Vendee"
    /// "Vienne"
    /// "Vosges"
    /// "Yonne"
    /// </summary>
    internal enum E_Departement
    {
        /// <summary>
        /// Values are department numbers, not positions. Only 1 to 95, plus 99 and 100, are named.
        /// Casting 20 or 96 to 98 gives an unnamed value that Enum.IsDefined rejects, and there is
        /// no member at 0, so default(E_Departement) is unnamed too.
        /// </summary>
        Ain_H1c = 1,

        Aisne_H1a = 2,

        Allier_H1c = 3,

        Alpes_de_Hautes_Provence_H2d = 4,

        Hautes_Alpes_H1c = 5,

        Alpes_Maritimes_H3 = 6,

        /// <summary>
        /// This member writes its suffix with an extra underscore. Any code that reads the suffix
        /// from member names must allow for both spellings.
        /// </summary>
        Ardeche_H2_d = 7,

        Ardenne_H1b = 8,

        Ariege_H2c = 9,

        Aube_H1b = 10,

        Aude_H3 = 11,

        Aveyron_H2c = 12,

        Bouches_du_Rhone_H3 = 13,

        Calvados_H1a = 14,

        Cantal_H1c = 15,

        Charente_H2b = 16,

        Charente_Maritime_H2b = 17,

        Cher_H2b = 18,

        Correze_H1c = 19,

        /// <summary>
        /// The two Corsica members use 99 and 100 where other departments use their own number.
        /// They are declared between 19 and 21, but Enum.GetValues sorts by value, so they come
        /// last, after Val_dOise_H1a.
        /// </summary>
        Corse_du_Sud_H3 = 99,

        Cote_dOr_H1c = 21,

        Haute_Corse_H3 = 100,

        Cotes_dArmor_H2a = 22,

        Creuse_H1c = 23,

        Dordogne_H2c = 24,

        Doubs_H1c = 25,

        Drome_H2d = 26,

        Eure_H1a = 27,

        Eure_et_Loire_H1a = 28,

        Finistere_H2a = 29,

        Gard_H3 = 30,

        Haute_Garonne_H2c = 31,

        Gers_H2c = 32,

        Gironde_H2c = 33,

        Herault_H3 = 34,

        Ille_et_Vilaine_H2a = 35,

        Indre_H2b = 36,

        Indre_et_Loire_H2b = 37,

        Isere_H1c = 38,

        Jura_H1c = 39,

        Landes_H2c = 40,

        Loir_et_Cher_H2b = 41,

        Loire_H1c = 42,

        Haute_Loire_H1c = 43,

        Loire_Atlantique_H2b = 44,

        Loiret_H1b = 45,

        Lot_H2c = 46,

        Lot_et_Garonne_H2c = 47,

        Lozere_H2d = 48,

        Maine_et_Loire_H2b = 49,

        Manche_H2a = 50,

        Marne_H1b = 51,

        Haute_Marne_H1b = 52,

        Mayenne_H2b = 53,

        Meurthe_et_Moselle_H1b = 54,

        Meuse_H1b = 55,

        Morbihan_H2a = 56,

        Moselle_H1b = 57,

        Nievre_H1b = 58,

        Nord_H1a = 59,

        Oise_H1a = 60,

        Orne_H1a = 61,

        Pas_de_Calais_H1a = 62,

        Puy_de_Dome_H1c = 63,

        Pyrenees_Atlantiques_H2c = 64,

        Hautes_Pyrenees_H2c = 65,

        Pyrenees_Orientales_H3 = 66,

        Bas_Rhin_H1b = 67,

        Haut_Rhin_H1b = 68,

        Rhone_H1c = 69,

        Haute_Saone_H1b = 70,

        Saone_et_Loire_H1c = 71,

        Sarthe_H2b = 72,

        Savoie_H1c = 73,

        Haute_Savoie_H1c = 74,

        Paris_H1a = 75,

        Seine_Maritime_H1a = 76,

        Seine_et_Marne_H1a = 77,

        Yvelines_H1a = 78,

        Deux_Sevres_H2b = 79,

        Somme_H1a = 80,

        Tarn_H2c = 81,

        Tarn_et_Garonne_H2c = 82,

        Var_H3 = 83,

        Vaucluse_H2d = 84,

        Vendee_H2b = 85,

        Vienne_H2b = 86,

        Haute_Vienne_H1c = 87,

        Vosges_H1b = 88,

        Yonne_H1b = 89,

        Territoire_de_Belfor_H1b = 90,

        Essonne_H1a = 91,

        Hauts_de_Seine_H1a = 92,

        Seine_Saint_Denis_H1a = 93,

        Val_de_Marne_H1a = 94,

        Val_dOise_H1a = 95
    }
}
