/*
 * Four internal modes numbered 1 to 4, so the default 0 has no name.
 */
namespace RE2020
{
    internal enum E_Type_GPM_Manu_SE_V
    {
        Auto_Avec_Derogaion_et_Detecteur_Presence = 1,
        Auto_Avec_Derogation_Sans_Detecteur_Presence = 2,
        Manuelle_non_Motorise = 3,
        Manuelle_Motorisee = 4
    }
}
