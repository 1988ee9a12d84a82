/*
 * Adds to the base tank data two priority identifiers, one for hot water and one for heating, and
 * separate collections of base and backup tank sources.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// EXTENSION RE2020 : Générateur de production stoccage
    /// </summary>
    public interface IRT_Data_Production_Stockage : IRT_Data_Ballon_Base {

        int Idpriorite_Ecs { get; }

        int Idpriorite_Ch { get; }

        Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; }

        Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; }
    }
}
