/*
 * Distribution network kind, fictitious (0, the default) or hydraulic (1), with no serialization
 * attributes.
 */
namespace RE2020.Extensions
{
    public enum E_Type_Reseau
    {
        Reseau_Distribution_Fictif = 0,
        Reseau_Distribution_Hydraulique = 1
    }
}
