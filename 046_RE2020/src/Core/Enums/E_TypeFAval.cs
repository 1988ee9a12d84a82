/*
 * Lists four kinds, implicitly numbered 0 to 3 in declaration order.
 */
namespace RE2020.Core.Enums
{
    internal enum E_TypeFAval
    {
        Eau,
        Air_Recycle,
        Air_Neuf,
        Sol
    }
}
