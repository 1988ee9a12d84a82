/*
 * Type of IMoteur_Ventilation_Mecanique.Data. It has a read-only Index plus settable Rafnoc
 * values, with Is_Rafnoc stored as an int and two double arrays whose elements can also be changed
 * in place.
 */
using RE2020.Extensions.Enums;
using System;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface NORBEMEX_Data_Ventilation_Mecanique
    {
        int Index { get; }
        int Is_Rafnoc { get; set; }
        double[] Param_Rafnoc_MiSaison { get; set; }
        double[] Param_Rafnoc_Ete { get; set; }
        double Pvent_rafnoc_rep { get; set; }
        double Pvent_rafnoc_souf { get; set; }
    }
}
