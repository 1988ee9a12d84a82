
/*
 * Holds the per-step outputs of one brasseur d'air type p. It has five arrays, each sized to
 * Cadenceur.Duree_Simul when the object is built and exposed through a property carrying a
 * RentaRo_Property title and unit. Setters replace an array reference without checking its length.
 */
namespace COMETH.Data.Sortie.Bat.Data_Brasseur_Air
{
    public class COMETH_Data_Sortie_Brasseur_Air
        : COMETH.COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Brasseur_Air()
        {
            // All five arrays get this same length, so one index h addresses the same time step in
            // each. A Duree_Simul of 8760 gives five arrays of 8760 zeroed doubles.
            int aDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            this.m_O_D_Theta_op = new double[aDuree_Simul];
            this.m_O_P_elec = new double[aDuree_Simul];
            this.m_O_C_BA = new double[aDuree_Simul];
            this.m_O_Qv_air = new double[aDuree_Simul];
            this.m_O_Qv_air_tot = new double[aDuree_Simul];
        }

        #region O_D_Theta_op
        private double[] m_O_D_Theta_op;
        [RentaRo.RentaRo_Property(Title = "Impact sur la température opérative dû aux brasseurs d’air de type p, au pas de temps h", Unit = "°C")]
        public double[] O_D_Theta_op
        {
            get { return this.m_O_D_Theta_op; }
            set { this.m_O_D_Theta_op = value; }
        }
        #endregion
        #region O_P_elec
        private double[] m_O_P_elec;
        [RentaRo.RentaRo_Property(Title = "Puissance électrique d’un brasseur de type p, au pas de temps h.", Unit = "W")]
        public double[] O_P_elec
        {
            get { return this.m_O_P_elec; }
            set { this.m_O_P_elec = value; }
        }
        #endregion
        #region O_C_BA
        private double[] m_O_C_BA;
        /// <summary>
        /// Per its title, entry h holds the consumption cumulated up to step h, in Wh, unlike
        /// O_P_elec, which is the power at step h alone.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Consommation cumulée des brasseurs d’air de type p, au pas de temps h", Unit = "Wh")]
        public double[] O_C_BA
        {
            get { return this.m_O_C_BA; }
            set { this.m_O_C_BA = value; }
        }
        #endregion
        #region O_Qv_air
        private double[] m_O_Qv_air;
        [RentaRo.RentaRo_Property(Title = "Débit volumique d’un brasseur de type p, au pas de temps h.", Unit = "m3/h")]
        public double[] O_Qv_air
        {
            get { return this.m_O_Qv_air; }
            set { this.m_O_Qv_air = value; }
        }
        #endregion
        #region O_Qv_air_tot
        private double[] m_O_Qv_air_tot;
        /// <summary>
        /// Per its title, this is the total over all brasseurs of the type, whereas O_Qv_air is the
        /// flow of a single one.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Débit volumique  total des brasseurs de type p, au pas de temps h.", Unit = "m3/h")]
        public double[] O_Qv_air_tot
        {
            get { return this.m_O_Qv_air_tot; }
            set { this.m_O_Qv_air_tot = value; }
        }
        #endregion
    }
}
