/*
 * Tilt buckets where each value is an index, not an angle. For example, Inclinaison_45 is 2.
 */
namespace RE2020.Extensions
{
    internal enum E_inclinaison_PV
    {
        Inclinaison_0 = 0,
        Inclinaison_30 = 1,
        Inclinaison_45 = 2,
        Inclinaison_60 = 3,
        Inclinaison_90 = 4
    }
}
