/*
 * Declares an internal class Energie with no members.
 */
namespace RE2020.Core.Enums
{
    class Energie
    {
    }
}
