/*
 * Keeps two per-step solar-loop outputs and can copy them from an associated solar-loop extension.
 * The constructor sizes both arrays to Cadenceur.Duree_Simul.Valeur and subscribes a handler to
 * Cadenceur.OnEndHour. Each time that event fires, the handler stores the extension's current
 * p_sol and p_p at step Cadenceur.T_Simul.Valeur.
 */
using System;

namespace RE2020.Core
{
    class COMETH_Data_Sortie_Boucle_Solaire : COMETH_Data_Objet_Base,NORBEMEX_Data_Sortie_Boucle_Solaire
    {
        private double[] m_O_p_sol;
        private double[] m_O_p_p;


        public IMoteur_Boucle_Solaire Boucle_Solaire_Extension_Associe { get; set; }
        public bool IsAssociatedToBoucleSolaireExtension { get; set; }
        internal int nb_assembl { get; set; }


        public delegate Double D_RatioBS(Double aRatCh, Double aRatFr, Double aRatECS, Double aRatChECS);

        /// <summary>
        /// Each of the four GetRatio* methods below fits D_RatioBS, so any of them can be assigned
        /// here to pick one of the four ratios passed in. The field stays null until assigned.
        /// </summary>
        public D_RatioBS GetRatio;
        public COMETH_Data_Sortie_Boucle_Solaire()
        {
            int temp_double_array_nb_Cad_length = this.Cadenceur.Duree_Simul.Valeur;
            m_O_p_sol = new double[temp_double_array_nb_Cad_length];
            m_O_p_p = new double[temp_double_array_nb_Cad_length];

            this.Cadenceur.OnEndHour += Injecte_Data_Sortie_Boucle_Solaire_Extension;
            nb_assembl = 1;
        }

        [GARTARADecoration.RentaRo_Property(Title = "Puissance transférée à l'échangeur", Unit = "W")]
        public double[] O_P_sol
        {
            get { return m_O_p_sol; }
            set { m_O_p_sol = value; }
        }

        [GARTARADecoration.RentaRo_Property(Title = "Puissance consommée par la pompe", Unit = "W")]
        public double[] O_p_p
        {
            get { return m_O_p_p; }
            set { m_O_p_p = value; }
        }
        public double GetRatioCh(double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            return aRatCh;
        }

        public double GetRatioFr(double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            return aRatFr;
        }

        public double GetRatioECS(double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            return aRatECS;
        }

        public double GetRatioChECS(double aRatCh, double aRatFr, double aRatECS, double aRatChECS)
        {
            return aRatChECS;
        }

        /// <summary>
        /// Does nothing unless the flag is set. When it is set, the extension reference must be
        /// non-null and T_Simul.Valeur must lie between 0 and the array length minus one, or the
        /// writes throw. It writes into the fields, so arrays assigned through the properties
        /// receive the values.
        /// </summary>
        private void Injecte_Data_Sortie_Boucle_Solaire_Extension(Object sender, EventArgs e)
        {
            if (this.IsAssociatedToBoucleSolaireExtension)
            {
                int temp_int_idx = Cadenceur.T_Simul.Valeur;
                m_O_p_sol[temp_int_idx] = this.Boucle_Solaire_Extension_Associe.p_sol;
                m_O_p_p[temp_int_idx] = this.Boucle_Solaire_Extension_Associe.p_p;
            }
        }
    }
    
}
