/*
 * Internal enum of seven values, 0 for LamesHorizontales through 6 for LamesVerticales, with no
 * XML attributes.
 */
namespace RE2020
{
    enum E_InclinaisonLames
    {
        LamesHorizontales = 0,
        Inclinaison15 = 1,
        Inclinaion30 = 2,
        Inclinaion45 = 3,
        Inclinaion60 = 4,
        Inclinaion75 = 5,
        LamesVerticales = 6
    }
}
