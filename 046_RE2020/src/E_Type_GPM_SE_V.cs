/*
 * Internal one-line enum numbered 1 to 4, so its default 0 is unnamed.
 */
namespace RE2020
{
    internal enum E_Type_GPM_SE_V { Automatique = 1, Manuel_Non_Motorisee = 2, Manuel_Motorisee = 3, Toujours_Ferme = 4 }
}
