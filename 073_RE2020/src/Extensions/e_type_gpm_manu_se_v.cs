/*
 * Four modes numbered 1 to 4, with no XML or label attributes. Two are automatic with override,
 * differing by presence detector, and two are manual.
 */
using RentaRo;

namespace RE2020.Extensions
{
    public enum E_Type_GPM_Manu_SE_V
    {
        Auto_Avec_Derogaion_et_Detecteur_Presence = 1,
        Auto_Avec_Derogation_Sans_Detecteur_Presence = 2,
        Manuelle_non_Motorise = 3,
        Manuelle_Motorisee = 4
    }
}
