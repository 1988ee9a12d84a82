/*
 * Stores four per-step Puits_Climatique outputs: soil temperature, outlet air temperature, inlet
 * air flow and an activation indicator. The constructor sizes all four arrays to
 * Cadenceur.Duree_Simul.Valeur. The properties hand out those same arrays for writing and reading
 * by step index.
 */
namespace RE2020.Core
{
    class COMETH_Data_Sortie_Puits_Climatique : COMETH_Data_Objet_Base
    {
        private double[] m_O_T_sol;
        private double[] m_O_T_air_out;
        private double[] m_O_Qm_air_in;
        private int[] m_O_Active_Puits;

        public COMETH_Data_Sortie_Puits_Climatique()
        {
            int temp_int_nb_Cad_length = this.Cadenceur.Duree_Simul.Valeur;
            m_O_T_sol = new double[temp_int_nb_Cad_length];
            m_O_T_air_out = new double[temp_int_nb_Cad_length];
            m_O_Qm_air_in = new double[temp_int_nb_Cad_length];
            // The activation indicator is kept as an int array, so it is 0 for every step until
            // written.
            m_O_Active_Puits = new int[temp_int_nb_Cad_length];
        }
                
        [GARTARADecoration.RentaRo_Property(Title = "Indicateur d'activation du puits climatique", Unit = "-")]
        public int[] O_Active_Puits
        {
            get { return m_O_Active_Puits; }
            set { m_O_Active_Puits = value; }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Température de sol au voisinnage du puits climatique", Unit = "°C")]
        public double[] O_T_sol
        {
            get { return m_O_T_sol; }
            set { m_O_T_sol = value; }
        }

        /// <summary>
        /// Temperatures here are in °C, and the inlet flow below is in m3/s.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température de l'air sortant du puits", Unit = "°C")]
        public double[] O_T_air_out
        {
            get { return m_O_T_air_out; }
            set { m_O_T_air_out = value; }
        }

        /// <summary>
        /// The setter replaces the array without checking its length against the other three
        /// series.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Débit volumique de l'air entrant dans le puits", Unit = "m3/s")]
        public double[] O_Qm_air_in
        {
            get { return m_O_Qm_air_in; }
            set { m_O_Qm_air_in = value; }
        }
    }

}
