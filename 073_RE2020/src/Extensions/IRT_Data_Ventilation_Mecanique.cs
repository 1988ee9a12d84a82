/*
 * Read-only base data for a Ventilation_Mecanique: Index, Name, Type_Ventilation_Mecanique,
 * T_aux_AN and the two int ids Id_Puits_Climatique and Id_Puits_Hydraulique. IRT_Data_Double_Flux
 * extends it.
 */
using RE2020.Extensions.Enums;
using System;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface IRT_Data_Ventilation_Mecanique
    {
        int Index { get; }
        string Name { get; }

        RT_Type_Ven_Meca Type_Ventilation_Mecanique { get; }

        double T_aux_AN  { get; }

        int Id_Puits_Climatique { get; } 

        int Id_Puits_Hydraulique { get; }
    }
}
