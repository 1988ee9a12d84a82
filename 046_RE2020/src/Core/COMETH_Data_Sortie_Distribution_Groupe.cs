/*
 * Holds the per-time-step outputs of a group's secondary hot water distribution: circulator
 * energy, plus the heat lost toward heated rooms of the group and the heat lost toward outside or
 * unheated rooms. The constructor sizes all three arrays to the simulation length read from
 * Cadenceur, so each index is one time step.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    [RentaRo_Type(Title = "Sortie de la distribution ECS interne aux groupes d'un point de puisage", Unit = "sans")]
    class COMETH_Data_Sortie_Distribution_Groupe : COMETH_Data_Objet_Base
    {
        [RentaRo_Property(Title = "Energie consommée par le circulateur du réseau de distribution secondaire au pas de temps h", Unit = "Wh")]
        public double[] O_Waux { get; set; }


        [RentaRo_Property(Title = "Pertes de distribution du réseau secondaire vers des locaux chauffés appartenant au groupe (pertes récupérées)", Unit = "Wh")]
        public double[] O_Phi_Pertes_Vc_2nd { get; set; }


        [RentaRo_Property(Title = "Pertes de distribution du réseau secondaire vers l’extérieur et/ou des locaux non-chauffés", Unit = "Wh")]
        public double[] O_Phi_Pertes_Hvc_2nd { get; set; }

        public COMETH_Data_Sortie_Distribution_Groupe()
        {
            // Reading the length once keeps the three arrays the same size.
            int dureeSimu = Cadenceur.Duree_Simul.Valeur;
            this.O_Waux = new double[dureeSimu];
            this.O_Phi_Pertes_Vc_2nd = new double[dureeSimu];
            this.O_Phi_Pertes_Hvc_2nd = new double[dureeSimu];
        }
    }
}
