using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// 'EXTENSION RE2020' : Pilotage régulation thermostat de chauffage du ballon ECS
    /// </summary>
    public interface IRT_Data_Gestion_Regulation_Thermostat_Ballon : NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
    {
        /// <summary>
        /// Index and Name are added on top of the inherited thermostat contract.
        /// </summary>
        int Index { get; }

        string Name { get; }
    }
}
