/*
 * An internal subset: 0, Chauffage at 1, ECS at 3 and Chauffage_et_Refroidissement at 5, as in
 * E_Id_FouGen.
 */
namespace RE2020 {
    internal enum E_Id_FouGen_Mode17 {
        Sans_objet = 0,
        Chauffage = 1,
        ECS = 3,
        Chauffage_et_Refroidissement = 5,
    }
}
