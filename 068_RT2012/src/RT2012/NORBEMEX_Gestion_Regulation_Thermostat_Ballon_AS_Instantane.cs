// Brought from 046_RE2020 (NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
namespace RT2012
{
    /// <summary>
    /// Tank thermostat control of an assembly with an instantaneous backup: its Titre V control
    /// module, if any, is built from Data_Gestion_Regulation_Thermostat_Ballon_Extension.
    /// </summary>
    public interface NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane : NORBEMEX_Gestion_Regulation_Thermostat_Ballon
    {
    }
}
