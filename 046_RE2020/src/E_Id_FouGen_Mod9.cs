/*
 * An internal subset of E_Id_FouGen: 0, then ECS at 3 and Chauffage_et_ECS at 4.
 */
namespace RE2020 {
    internal enum E_Id_FouGen_Mod9 {
        Sans_objet = 0,
        ECS = 3,
        Chauffage_et_ECS = 4,
    }
}
