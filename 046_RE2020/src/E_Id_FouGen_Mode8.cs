/*
 * An internal enum with Sans_objet at 0 and Chauffage_et_Refroidissement at 5, its E_Id_FouGen
 * value.
 */
namespace RE2020 {
    internal enum E_Id_FouGen_Mode8 {
        Sans_objet = 0,
        Chauffage_et_Refroidissement = 5,
    }
}
