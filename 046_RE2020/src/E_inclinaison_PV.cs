/*
 * Members take their position as value, so Inclinaison_30 equals 1, not 30.
 */
using RE2020.GARTARADecoration;
using System.Xml.Serialization;


namespace RE2020
{
    enum E_inclinaison_PV
    {
        Inclinaison_0,
        Inclinaison_30,
        Inclinaison_45,
        Inclinaison_60,
        Inclinaison_90
    }
}
