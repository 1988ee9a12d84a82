/*
 * An internal subset of 0, 3, 4 and 6, where 6 matches E_Id_FouGen_Mode12's value.
 */
namespace RE2020 {
    internal enum E_Id_FouGen_Mode19 {
        Sans_objet = 0,
        ECS = 3,
        Chauffage_et_ECS = 4,
        Chauffage_et_Refroidissement_et_ECS = 6,
    }
}
