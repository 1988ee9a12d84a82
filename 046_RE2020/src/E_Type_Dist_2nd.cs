/*
 * Secondary counterpart of E_Type_Dist_1re, with the same six layouts in the same order, values 0
 * to 5.
 */
namespace RE2020
{
    internal enum E_Type_Dist_2nd
    {
        Dist_Second_2T_Chaud,
        Dist_Second_2T_Froid,
        Dist_Second_2T_Mixte,
        Dist_Second_4T_Ch_Fr,
        Dist_Second_2T_Alt_Sans_2Files,
        Dist_Second_2T_Alt_Avec_2Files
    }
}
