namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Conventional parameters for manual window opening. Values that depend on orientation are
    /// held in three-entry arrays, while the two op deltas are single values shared by all
    /// orientations.
    /// </summary>
    internal class Prepro_Ouverture_Baie_Manuel_Conventionnelle
    {

        #region Attributes
        //parametres par orientation
        //Etant donné que nous avons les mêmes valeurs des paramètres associés à l'ouverture manuelle des baies pour 3 orientation Nord/ Est/ Ouest
        //nous avons créé des tableau de 3 valeurs.

        double m_Delta_Theta_op_1 = 2;
        double m_Delta_Theta_op_2 = 1;
        double[] m_Theta_op_base = new double[] { 22, 22, 24 };
        double[] m_Delta_Theta = new double[] { -3, -3, -3 };
        double[] m_Theta_ei_seuil_bas = new double[] { 10, 10, 10 };
        double[] m_Theta_ei_seuil_haut = new double[] { 18, 18, 18 };

        #endregion

        #region Constructor/destructor
        internal Prepro_Ouverture_Baie_Manuel_Conventionnelle()
        {
        }
        ~Prepro_Ouverture_Baie_Manuel_Conventionnelle()
        {
        }
        #endregion

        #region Methods
        internal double Delta_Theta_op_1()
        {
            return this.m_Delta_Theta_op_1;
        }
        internal double Delta_Theta_op_2()
        {
            return this.m_Delta_Theta_op_2;
        }
        /// <summary>
        /// i must be 0, 1 or 2. Any other index throws IndexOutOfRangeException, because each array
        /// holds exactly three entries.
        /// </summary>
        internal double Theta_op_base(int i)
        {
            return this.m_Theta_op_base[i];
        }
        internal double Delta_Theta(int i)
        {
            return this.m_Delta_Theta[i];
        }
        /// <summary>
        /// The Theta_ei thresholds are the same for every orientation: 10 for the low one and 18
        /// for the high one.
        /// </summary>
        internal double Theta_ei_seuil_bas(int i)
        {
            return this.m_Theta_ei_seuil_bas[i];
        }
        internal double Theta_ei_seuil_haut(int i)
        {
            return this.m_Theta_ei_seuil_haut[i];
        }
        #endregion
    }
}
