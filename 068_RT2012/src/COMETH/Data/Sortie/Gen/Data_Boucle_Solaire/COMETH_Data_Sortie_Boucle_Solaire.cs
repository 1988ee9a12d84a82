/*
 * Records hourly solar-loop results and lets a caller pick one of four ratios through a delegate.
 * The constructor sizes O_P_sol and O_p_p from Cadenceur.Duree_Simul.Valeur and subscribes to
 * Cadenceur.OnEndHour. At each end of hour, when IsAssociatedToBoucleSolaireExtension is true, the
 * handler copies p_sol and p_p from Boucle_Solaire_Extension_Associe into the slot for the current
 * Cadenceur.T_Simul step. Set the flag only once the extension is assigned, or the handler
 * dereferences null.
 */
using System;
using RentaRo;
using RT2012.Extensions.Boucle_Solaire;

namespace COMETH.Data.Sortie.Gen.Data_Boucle_Solaire
{
    public class COMETH_Data_Sortie_Boucle_Solaire : COMETH_Data_Objet_Base,NORBEMEX_Data_Sortie_Boucle_Solaire
    {
        public delegate double D_RatioBS(double aRatCh, double aRatFr, double aRatECS, double aRatChECS);
        public RT2012.Extensions.Boucle_Solaire.IMoteur_Boucle_Solaire Boucle_Solaire_Extension_Associe { get; set; }

        public bool IsAssociatedToBoucleSolaireExtension { get; set; }
        private double[] m_O_p_sol;
        private double[] m_O_p_p;
        internal int nb_assembl { get; set; }
        /// <summary>
        /// Null until a caller assigns one of the four GetRatio methods below, each of which
        /// matches D_RatioBS. For example, with GetRatio = GetRatioFr, GetRatio(0.2, 0.3, 0.4, 0.1)
        /// returns 0.3.
        /// </summary>
        public COMETH_Data_Sortie_Boucle_Solaire.D_RatioBS GetRatio;

        public COMETH_Data_Sortie_Boucle_Solaire()
        {
            int aDureeSimu = Cadenceur.Duree_Simul.Valeur;
            m_O_p_sol = new double[aDureeSimu];
            m_O_p_p = new double[aDureeSimu];
            // Each new instance adds its own handler and none is removed here, so every
            // constructed instance keeps receiving end-of-hour calls.
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie_Boucle_Solaire_Extension);
            nb_assembl = 1;
        }

        [RentaRo_PropertyAttribute(Title = "Puissance transférée à l'échangeur", Unit = "W")]
        public double[] O_P_sol
        {
            get { return m_O_p_sol; }
            set { m_O_p_sol = value; }
        }

        [RentaRo_PropertyAttribute(Title = "Puissance consommée par la pompe", Unit = "W")]
        public double[] O_p_p
        {
            get { return m_O_p_p; }
            set { m_O_p_p = value; }
        }

        #region fenetre_temporelle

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

        #endregion

        void Injecte_Data_Sortie_Boucle_Solaire_Extension(object sender, EventArgs e)
        {
            if (IsAssociatedToBoucleSolaireExtension)
            {
                // T must be below the array length fixed at construction, or the two writes throw
                // IndexOutOfRangeException.
                int T = Cadenceur.T_Simul.Valeur;
                m_O_p_sol[T] = Boucle_Solaire_Extension_Associe.p_sol;
                m_O_p_p[T] = Boucle_Solaire_Extension_Associe.p_p;
            }
        }
    }

}
