/*
 * Holds the per-time-step state of hygroscopic walls: four intermediate calculation variables,
 * relative and absolute humidity at the surface and in depth, and the indoor vapour pressure and
 * absolute humidity. The constructor allocates all ten series with the simulation length, so a
 * given index refers to the same step in every series.
 */
using RE2020.GARTARADecoration;
namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie des parois hygroscopiques", Unit = "w")]
    class COMETH_Data_Sortie_Paroi_Hygroscopique : COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Paroi_Hygroscopique()
        {
            int dureeSimu = Cadenceur.Duree_Simul.Valeur;

            this.O_X1 = new double[dureeSimu];
            this.O_X2 = new double[dureeSimu];
            this.O_X3 = new double[dureeSimu];
            this.O_X4 = new double[dureeSimu];

            this.O_Phi_b = new double[dureeSimu];
            this.O_Phi_d = new double[dureeSimu];

            this.O_Pi = new double[dureeSimu]; 
            this.O_Wb = new double[dureeSimu]; 
            this.O_Wd = new double[dureeSimu]; 
            this.O_Wi = new double[dureeSimu]; 
        }

        /// <summary>
        /// X1 to X4 carry only a title and no unit in their attribute; their meaning rests with the
        /// code that fills them.
        /// </summary>
        [RentaRo_Property(Title = "Variable intermédiaire de calcul")]
        public double[] O_X1 { get; set; }

        [RentaRo_Property(Title = "Variable intermédiaire de calcul")]
        public double[] O_X2 { get; set; }

        [RentaRo_Property(Title = "Variable intermédiaire de calcul")]
        public double[] O_X3 { get; set; }

        [RentaRo_Property(Title = "Variable intermédiaire de calcul")]
        public double[] O_X4 { get; set; }


        /// <summary>
        /// The two relative humidities have no unit in their attribute, while the absolute
        /// humidities below are in kg/kgas.
        /// </summary>
        [RentaRo_Property(Title = "Humidité relative en surface")]
        public double[] O_Phi_b { get; set; }

        [RentaRo_Property(Title = "Humidité relative en profondeur")]
        public double[] O_Phi_d { get; set; }

        [RentaRo_Property(Title = "Pression partielle de vapeur de l'air ambiant", Unit = "Pa")]
        public double[] O_Pi { get; set; }

        [RentaRo_Property(Title = "Humidité absolue en surface", Unit = "kg/kgas")]
        public double[] O_Wb { get; set; }

        [RentaRo_Property(Title = "Humidité absolue en profondeur", Unit = "kg/kgas")]
        public double[] O_Wd { get; set; }

        [RentaRo_Property(Title = "Humidité absolue intérieur", Unit = "kg/kgas")]
        public double[] O_Wi { get; set; }
        
    }
}
