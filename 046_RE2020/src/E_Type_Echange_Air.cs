/*
 * Six internal air-exchange kinds with implicit values 0 to 5 and no attributes.
 */
namespace RE2020
{
    internal enum E_Type_Echange_Air
    {
        Per_ou_EA,
        Autre_Gr,
        Baie_Ouv,
        Aeration,
        Vent_Meca,
        Vent_Hyb
    }
}
