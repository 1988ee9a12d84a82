/*
 * Manual or automatic choice. It has no XmlEnum attributes, so any XML form uses the member names.
 */
namespace RE2020.Extensions
{
    public enum E_Type_Man_Auto
    {
        Manuel = 0,
        Automatique = 1
    }
}
