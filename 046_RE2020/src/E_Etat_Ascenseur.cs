/*
 * An internal two-state flag, Immobile at 0 and Mobile at 1, with no XML attributes.
 */
namespace RE2020 {
    internal enum E_Etat_Ascenseur {
        Immobile = 0,
        Mobile = 1,
    }
}
