/*
 * Extends the mechanical-ventilation data contract with a Cvent array, climatic and hydraulic well
 * ids, well-exchanger settings and Id_Et, all settable.
 */
namespace RE2020.Core.Engine
{
    internal interface NORBEMEX_VMC_Simple_Flux:NORBEMEX_Data_Ventilation_Mecanique
    {
        /// <summary>
        /// The interface does not fix the length of the Cvent array.
        /// </summary>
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
