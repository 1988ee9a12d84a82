/*
 * Declares an empty internal class with no members or behavior.
 */
namespace COMETH.Extensions.Interfaces_Extension.Enums.BoucheConduit
{
    class Class1
    {
    }
}
