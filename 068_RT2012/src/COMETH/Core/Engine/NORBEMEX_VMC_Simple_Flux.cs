// Brought from 046_RE2020 (Core/Engine/NORBEMEX_VMC_Simple_Flux.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Single-flow counterpart. It shares the well members and Id_Et with the double-flow contract
    /// but has no exchanger settings.
    /// </summary>
    public interface NORBEMEX_VMC_Simple_Flux:NORBEMEX_Data_Ventilation_Mecanique
    {
        double[] Cvent {get;set;}

        // XZb18
        int Id_Puits_Climatique {get;set;}

        int Id_Puits_Hydraulique {get;set;}

        RT_Detail_Echangeur_PH Detail_Echangeur_PH {get;set;}

        double Efficacite_PH {get;set;}

        double UA_echPH {get;set;}

        int Id_Et {get;set;}
    }
}
