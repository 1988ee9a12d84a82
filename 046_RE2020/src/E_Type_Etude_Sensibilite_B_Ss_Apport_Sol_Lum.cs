/*
 * Internal enum holding only values 35 and 36, so its default 0 is unnamed.
 */
namespace RE2020
{
    internal enum E_Type_Etude_Sensibilite_B_Ss_Apport_Sol_Lum
    {
        Impact_Ss_Apports_Sol = 35,
        Impact_Ss_Apports_Sol_Lum = 36
    }
}
