/*
 * An internal enum with Sans_objet at 0 and the member Refoidissement at 2.
 */
namespace RE2020 {
    internal enum E_Id_FouGen_Mode2 {
        Sans_objet = 0,
        Refoidissement = 2,
    }
}
