/*
 * Internal choice between detailed and simplified calculation, with implicit values 0 and 1.
 */
namespace RE2020
{
    internal enum E_Type_Calcul
    { 
        Calcul_Detaille,
        Calcul_Simplifie 
    }
}
