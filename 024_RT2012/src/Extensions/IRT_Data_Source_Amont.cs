using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// Upstream source data; the fluid type decides whether the air or the water subtype applies.
    /// </summary>
    public interface IRT_Data_Source_Amont : IObjetBase
    {
        /// <summary>
        /// Type de fluide via l'enum RT_Type_Fluide
        /// </summary>
        RT_Type_Fluide Id_Fl_Amont { get; }

        RT_Types_Source_Amont_Air Source_Amont_Air { get; }

        RT_Source_Amont_Eau Source_Amont_Eau { get; }
    }
}
