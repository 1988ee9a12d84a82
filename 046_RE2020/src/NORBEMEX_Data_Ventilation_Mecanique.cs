/*
 * Mechanical ventilation data: a read-only index, an integer Is_Rafnoc switch, separate mid-season
 * and summer parameter arrays, and two Pvent_rafnoc powers.
 */
using System;


namespace RE2020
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
