using System;
using System.Collections.Generic;


namespace RE2020
{
    /// <summary>
    /// A direct-cooling distribution. Each emission in Emissions points back to it through its
    /// Data.Id_dist.
    /// </summary>
    public interface IMoteur_Distribution_Rafraichissement_Direct
    {
        NORBEMEX_Data_Distribution_Rafraichissement_Direct Data { get; set; }
        int Index { get; }
        /// <summary>
        /// The upstream temperature and auxiliaries are settable inputs.
        /// </summary>
        double Theta_Amont { get; set; }
        double Waux_Am { get; set; }

        List<IMoteur_Emission_Rafraichissement_Direct> Emissions { get; set; }

        //Puissance froide récupérée par le réseau pour être ensuite échangée au générateur froid 
        double Phi_Rejet { get; set; }
        // Puissance froide maximale délivrée
        double Pmax { get; set; }

        // Taux charge de la puissance max
        double Taux_Charge { get; set; }

        /// <summary>
        /// Hourly entry point, kept apart from the Run_Distribution and Run_Consommation steps.
        /// </summary>
        void Run_OnNewHour();
        // A la demande d'un  passage à une valeur de saison froide, chaque distribution estime à secteur fixe les besoins à satisfaire. 
        //Ils sont ensuite sommés
        // ils sont ensuite à nouveau distribués afin de connaite les conséquence de puissance fournie pour ces secteurs
        void Run_Distribution();

        // Ce calcul se fait une fois l'intéraction entre les distribution assemblée acquise
        // Lance l'estimation à secteur constant des besoins à satisfaire
        void Run_Consommation();
    }
}
