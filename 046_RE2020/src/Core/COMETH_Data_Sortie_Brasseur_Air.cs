/*
 * Stores per-time-step outputs for one type of brasseur d'air. These are the operative temperature
 * change it causes, the three hysteresis temperatures v1, v2 and arr, its electricity use, and its
 * single and total air flows. The constructor sizes each vector to the simulation length read from
 * the inherited Cadenceur, so index h matches the building's vectors. Properties only store and
 * return references.
 */
using RE2020.GARTARADecoration;

namespace RE2020.Core
{
    /// <summary>
    /// COMETH Data de sortie des brasseurs d'air (vecteurs sur l'ensemble de la durée de la simulation)
    /// </summary>
    class COMETH_Data_Sortie_Brasseur_Air : COMETH_Data_Objet_Base
    {
        private double[] m_O_D_Theta_op;
        private double[] m_O_W_abs_BA;
        private double[] m_O_C_BA;
        private double[] m_O_Qv_air;
        private double[] m_O_Qv_air_tot;

        /// <summary>
        /// O_Theta_v1, O_Theta_v2 and O_Theta_arr are auto-properties with no field, so only this
        /// constructor gives them arrays. Every vector has Nh entries starting at 0.0, and a setter
        /// call replaces the array without checking that length.
        /// </summary>
        public COMETH_Data_Sortie_Brasseur_Air()
        {
            // Nh is read once per instance. A duration of 0 yields empty vectors, and a negative
            // one makes the first allocation throw OverflowException.
            int Nh = this.Cadenceur.Duree_Simul.Valeur;

            this.m_O_D_Theta_op = new double[Nh];
            this.O_Theta_v1 = new double[Nh];
            this.O_Theta_v2 = new double[Nh];
            this.O_Theta_arr = new double[Nh];
            this.m_O_W_abs_BA = new double[Nh];
            this.m_O_C_BA = new double[Nh];
            this.m_O_Qv_air = new double[Nh];
            this.m_O_Qv_air_tot = new double[Nh];
        }

        /// <summary>
        /// O_D_Theta_op
        /// </summary>
        [RentaRo_Property(Title = "Impact sur la température opérative dû aux brasseurs d’air de type p, au pas de temps h", Unit = "°C")]
        public double[] O_D_Theta_op { get => m_O_D_Theta_op; set => m_O_D_Theta_op = value; }

        /// <summary>
        /// température V1
        /// </summary>
        [RentaRo_Property(Title = "Température v1 de l'hystérésis du brasseur d'air", Unit = "°C")]
        public double[] O_Theta_v1 { get; set; }

        /// <summary>
        /// température V2
        /// </summary>
        [RentaRo_Property(Title = "Température v2 de l'hystérésis du brasseur d'air", Unit = "°C")]
        public double[] O_Theta_v2 { get; set; }

        /// <summary>
        /// température arr
        /// </summary>
        [RentaRo_Property(Title = "Température arr de l'hystérésis du brasseur d'air", Unit = "°C")]
        public double[] O_Theta_arr { get; set; }

        /// <summary>
        /// O_W_abs_BA
        /// </summary>
        [RentaRo_Property(Title = "Consommation électrique du brasseur d'air au pas de temps h", Unit = "Wh")]
        public double[] O_W_abs_BA { get => m_O_W_abs_BA; set => m_O_W_abs_BA = value; }

        /// <summary>
        /// O_Qv_air
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique d’un brasseur de type p, au pas de temps h.", Unit = "m3/h")]
        public double[] O_Qv_air { get => m_O_Qv_air; set => m_O_Qv_air = value; }

        /// <summary>
        /// O_Qv_air_tot
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique  total des brasseurs de type p, au pas de temps h.", Unit = "m3/h")]
        public double[] O_Qv_air_tot { get => m_O_Qv_air_tot; set => m_O_Qv_air_tot = value; }
    }
}
