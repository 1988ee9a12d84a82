/*
 * Adds a read-only Index and Name to the NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon data
 * contract.
 */
using System;
using RentaRo;
using RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH;

namespace RE2020.Extensions.Production_Stockage
{
    public interface IRT_Data_Gestion_Regulation_Thermostat_Ballon : NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon
    {
        int Index { get; }
        string Name { get; }
    }
}
