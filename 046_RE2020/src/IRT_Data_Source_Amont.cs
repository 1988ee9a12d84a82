/*
 * Adds three read-only members to IObjetBase: the upstream fluid type and descriptions of air and
 * water sources.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    // EXTENSION RT : Source amont
    public interface IRT_Data_Source_Amont : IObjetBase
    {
        RT_Type_Fluide Id_Fl_Amont { get; }

        RT_Types_Source_Amont_Air Source_Amont_Air { get; }

        RT_Source_Amont_Eau Source_Amont_Eau { get; }
    }
}
