/*
 * Declares a unit that holds its data object, a list of IMoteur_Emission_Rafraichissement_Direct
 * items and settable hourly values. It exposes three parameterless Run_ steps that return nothing,
 * so their results have to be read back from the properties.
 */
using System;
using System.Collections.Generic;

namespace RE2020.Extensions
{
    public interface IMoteur_Distribution_Rafraichissement_Direct
    {
        NORBEMEX_Data_Distribution_Rafraichissement_Direct Data { get; set; }
        int Index { get; }
        double Theta_Amont { get; set; }
        double Waux_Am { get; set; }
        List<IMoteur_Emission_Rafraichissement_Direct> Emissions { get; set; }
        double Phi_Rejet { get; set; }
        double Pmax { get; set; }
        double Taux_Charge { get; set; }

        void Run_OnNewHour();
        void Run_Distribution();
        void Run_Consommation();
    }
}
