/*
 * Extends IObjetBase with a read-only Id_Fl_Amont of type RT_Type_Fluide plus Source_Amont_Air and
 * Source_Amont_Eau.
 */
using RE2020.Extensions.Enums;

namespace RE2020.Extensions
{
    public interface IRT_Data_Source_Amont : IObjetBase
    {
        RT_Type_Fluide Id_Fl_Amont { get; }

        RT_Types_Source_Amont_Air Source_Amont_Air { get; }
        RT_Source_Amont_Eau Source_Amont_Eau { get; }
    }
}
