/*
 * Extends the read-only tank identity with two integer priorities, Idpriorite_Ecs and
 * Idpriorite_Ch. It also adds two read-only source collections, one for the base tank and one for
 * the appoint tank.
 */
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.Production_Stockage
{
	public interface IRT_Data_Production_Stockage : IRT_Data_Ballon_Base
    {
        int Idpriorite_Ecs { get; }
        int Idpriorite_Ch { get; }

        Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection { get; }

        Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection { get; }

    }
}
