

/*
 * Per-step outputs of a hydraulic well, as named by their titles: soil temperature, glycol water
 * temperatures in and out, air temperatures before and after the exchanger, capacity flows, water
 * flow, the previous-step zone temperature and cumulative final energy consumption. The
 * constructor creates every array with one zero-filled slot per simulation step. A writer that
 * indexes by step therefore always finds a slot already present.
 */
namespace COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique
{
    public class COMETH_Data_Sortie_Puits_Hydraulique : COMETH_Data_Objet_Base
    {
        [RentaRo.RentaRo_Property(Title = "Température du sol", Unit = "°C")]
        public double[] O_Theta_Sol { get; set; }

        [RentaRo.RentaRo_Property(Title = "Température de l'eau glycolée avant passage dans le puits hydraulique", Unit = "°C")]
        public double[] O_Theta_PH_eau_in { get; set; }

        [RentaRo.RentaRo_Property(Title = "Température de l'eau glycolée après passage dans le puits hydraulique", Unit = "°C")]
        public double[] O_Theta_PH_eau_out { get; set; }

        [RentaRo.RentaRo_Property(Title = "Température de l'air avant passage par l'échangeur", Unit = "°C")]
        public double[] O_T_AN_avant_PH { get; set; }

        [RentaRo.RentaRo_Property(Title = "Température de l'air après passage par l'échangeur", Unit = "°C")]
        public double[] O_T_AN_apres_PH { get; set; }

        [RentaRo.RentaRo_Property(Title = "Débit capacitif de l'air", Unit = "W/K")]
        public double[] O_C_air_neuf { get; set; }

        [RentaRo.RentaRo_Property(Title = "Débit capacitif de l'air", Unit = "W/K")]
        public double[] O_C_eau_PH { get; set; }

        [RentaRo.RentaRo_Property(Title = "Débit d'eau glycolée dans le puits hydraulique", Unit = "m^3/s")]
        public double[] O_Q_PH { get; set; }

        /// <summary>
        /// Nothing in this class copies a previous-step value into this array, so each slot stays 0
        /// until a writer fills it.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température moyenne de la zone au pas de temps h-1", Unit = "°C")]
        public double[] O_Theta_Z_h_1 { get; set; }
        
        /// <summary>
        /// Like the other arrays, this one starts at 0 in every slot. Any running total across
        /// steps has to be built by whoever writes it.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Consommation cumumulée en énergie finale du puits hydraulique", Unit = "WhEF/m²")]
        public double[] O_Cef_cumul { get; set; }

        #region Constructeur

        public COMETH_Data_Sortie_Puits_Hydraulique()
        {
            // N is read once from Cadenceur.Duree_Simul, which must already hold the simulation
            // length. The arrays do not grow later, so writing at index N or beyond throws
            // IndexOutOfRangeException.
            int N = Cadenceur.Duree_Simul.Valeur;
            O_Theta_Sol = new double[N];

            O_Theta_PH_eau_in = new double[N];
            O_Theta_PH_eau_out = new double[N];

            O_T_AN_avant_PH = new double[N];
            O_T_AN_apres_PH = new double[N];

            O_C_air_neuf = new double[N];
            O_C_eau_PH = new double[N];
            O_Q_PH = new double[N];

            O_Theta_Z_h_1=new double[N];

            O_Cef_cumul = new double[N];
           
        }

        #endregion
    }
}
