/*
 * Internal two-member enum with implicit values 0 and 1 and no attributes.
 */
namespace RE2020
{
    internal enum E_Type_Assemblage
    { 
        Appoint_Integre,
        Appoint_Separe 
    }
}
