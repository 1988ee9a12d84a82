/*
 * Manual (0) or automatic (1) operation, with no XML attributes.
 */
namespace RE2020
{
    public enum E_Type_Man_Auto
    {
        Manuel = 0,
        Automatique = 1,
    }
}
