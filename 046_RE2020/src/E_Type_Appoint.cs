/*
 * Three backup options with implicit values 0 to 2 and no XML or label attributes.
 */
namespace RE2020
{
    public enum E_Type_Appoint
    {
        Appoint_integre,
        Appoint_separe,

        // no backup
        Pas_d_appoint
    }
}
