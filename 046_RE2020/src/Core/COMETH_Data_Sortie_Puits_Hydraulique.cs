/*
 * Stores five per-step Puits_Hydraulique outputs: soil temperature, inlet and outlet glycol-water
 * temperatures, flow, and hourly electric consumption. Unlike the other output classes here, it
 * uses auto-properties with no separate fields. The constructor gives each one a zero-filled array
 * of Cadenceur.Duree_Simul.Valeur values.
 */
namespace RE2020.Core
{
    class COMETH_Data_Sortie_Puits_Hydraulique : COMETH_Data_Objet_Base
    {
        [GARTARADecoration.RentaRo_Property(Title = "Température du sol", Unit = "°C")]
        public double[] O_Theta_Sol { get; set; }

        [GARTARADecoration.RentaRo_Property(Title = "Température de l'eau glycolée avant passage dans le puits hydraulique", Unit = "°C")]
        public double[] O_Theta_PH_eau_in { get; set; }

        [GARTARADecoration.RentaRo_Property(Title = "Température de l'eau glycolée après passage dans le puits hydraulique", Unit = "°C")]
        public double[] O_Theta_PH_eau_out { get; set; }

        [GARTARADecoration.RentaRo_Property(Title = "Débit d'eau glycolée dans le puits hydraulique", Unit = "m^3/s")]
        public double[] O_Q_PH { get; set; }

        [GARTARADecoration.RentaRo_Property(Title = "Consommation électrique horaire du puits hydraulique", Unit = "Wh")]
        public double[] O_W_PH_elec { get; set; }

        /// <summary>
        /// The properties are null until this body runs. Because the base constructor runs first,
        /// Cadenceur must be ready by then, and a negative length throws OverflowException.
        /// </summary>
        public COMETH_Data_Sortie_Puits_Hydraulique()
        {
            // instanciation des tableaux de sortie
            int temp_nb_Cad_length = this.Cadenceur.Duree_Simul.Valeur;
            O_Theta_Sol = new double[temp_nb_Cad_length];
            O_Theta_PH_eau_in = new double[temp_nb_Cad_length];
            O_Theta_PH_eau_out = new double[temp_nb_Cad_length];
            O_Q_PH = new double[temp_nb_Cad_length];
            O_W_PH_elec = new double[temp_nb_Cad_length];
        }

    }
}
