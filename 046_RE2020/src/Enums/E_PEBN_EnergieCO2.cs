namespace RE2020.Enums
{
    ///<summary>
    ///Type "E_PEBN_EnergieCO2". Données extraites de Tab_EnergieCO2, tableau principale.
    ///</summary>
    internal enum E_PEBN_EnergieCO2
    {
        /// <summary>
        /// Explicit values run from 0 to 10 in declaration order. Gaz, at 0, is the default of an
        /// unset field.
        /// </summary>
        Gaz = 0,

        Fioul = 1,

        Charbon = 2,

        Bois_granules = 3,

        Bois_buches = 4,

        Bois_plaquettes = 5,

        Bois_granules_poel = 6,

        Bois_buches_poel = 7,

        Bois_plaquettes_poel = 8,

        Electricite = 9,

        Reseau_de_chaleur = 10
    }
}
