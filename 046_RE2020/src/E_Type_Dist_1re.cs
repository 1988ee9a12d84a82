/*
 * Six internal primary-distribution layouts with implicit values 0 to 5 and no attributes.
 */
namespace RE2020
{
    internal enum E_Type_Dist_1re
    {
        Dist_Prim_2T_Chaud,
        Dist_Prim_2T_Froid,
        Dist_Prim_2T_Mixte,
        Dist_Prim_4T_Ch_Fr,
        Dist_Prim_2T_Alt_Sans_2Files,
        Dist_Prim_2T_Alt_Avec_2Files
    }
}
