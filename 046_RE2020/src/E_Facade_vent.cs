/*
 * Internal facade wind-exposure classes numbered 0 to 4, with no XML attributes.
 */
namespace RE2020 {
    internal enum E_Facade_vent {
        facade_au_vent = 0,
        facade_sous_le_vent = 1,
        facade_toiture30_60 = 2,
        facade_toiture60_80 = 3,
        facade_toiture80 = 4,
    }
}
