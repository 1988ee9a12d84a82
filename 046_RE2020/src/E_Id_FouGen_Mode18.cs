/*
 * An internal enum with only Sans_objet at 0 and Chauffage_et_ECS at 4.
 */
namespace RE2020 {
    internal enum E_Id_FouGen_Mode18 {
        Sans_objet = 0,
        Chauffage_et_ECS = 4,
    }
}
