/*
 * Internal two-value choice, Defaut 0 or Personnalisees 1, with no XML attributes.
 */
namespace RE2020
{
    enum E_Is_Rat_l
    {
        Defaut = 0,
        Personnalisees = 1
    }
}
