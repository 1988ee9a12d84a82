/*
 * Service identifiers start at 1, so a value of 0 matches no member.
 */
namespace RE2020
{
    enum EnumIdFonction
    {
        Chauffage = 1,
        Refroidissement = 2,
        Ecs = 3
    }
}
