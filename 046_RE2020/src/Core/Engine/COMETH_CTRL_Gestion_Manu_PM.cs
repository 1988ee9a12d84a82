/*
 * Shared base for the manual protection controllers. It stores occupancy, occupancy probability,
 * derogation probability and the second-protection (PM2) settings, and supplies the per-step
 * routine that subclasses plug into. Calcul_Position_Protection_Mobile first runs the mode
 * delegate that a subclass constructor assigns, then computes the PM2 closure. The helpers here
 * decide whether the step counts as day, compute the manual share on the ThE path, and blend the
 * occupied and unoccupied first-protection closures into Rprot1_manu_b. Subclasses supply the
 * occupied and unoccupied closures and choose the PM2 threshold row.
 */
using System;
using RE2020.Core.Enums;

namespace RE2020.Core.Engine
{
    internal abstract class COMETH_CTRL_Gestion_Manu_PM: COMETH_Objet, NORBEMEX_CTRL_Gestion_Manu_PM
    {
        #region Variables

        #region Variables entree

        protected bool gi;

        protected bool m_Is_PM2_active;
        protected E_Saison m_Saison;


        protected double m_Vvent_c;

        /// <summary>
        /// Occupancy indicator per step, read at Cadenceur.T_Simul.Valeur; the code handles the
        /// values 1, 0 and -1.
        /// </summary>
        protected double[] m_Ind_occ_gpm;
        /// <summary>
        /// PM2 irradiance thresholds, indexed by the row that getLineEcl2_Occ returns.
        /// </summary>
        private double[] m_M_Ecl2_Occ;

        /// <summary>
        /// PM2 closure at zero irradiance, the starting point of the ramp in
        /// Calcul_Position_Protection_Mobile_PM2.
        /// </summary>
        private double m_Rprot_Occ0;
        protected double m_Temp_Op_Lim_Manu;
        protected double m_Pocc; // Probabilité occupation
        protected bool m_Prot_Ext;
        protected double m_Pderog;



        #endregion

        #region Variables temporaires

        protected double m_Part_GPM_manu;
        protected double m_Rprot1_manu_b;
        protected double m_Rprot2_manu_b;
        protected double m_Alpha_manu;



        protected double m_Topj_1_max;

        protected bool m_Is_Jour_GPM;

        #region SV SE Occupé 

        protected double m_Part_GPM_manu_occ;
        protected double m_Rprot1_manu_Occ_b;

        #endregion

        #region SV SE Inoccupé 

        protected double m_Rprot1_manu_inocc_b;

        #endregion

        #endregion

        #region Variable de sortie

        #endregion
        #endregion

        #region Delegate
        protected delegate void D_Calcul_Position_Protection_Mobile(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1);
        /// <summary>
        /// Left null here; each subclass constructor must assign it before
        /// Calcul_Position_Protection_Mobile is called.
        /// </summary>
        protected D_Calcul_Position_Protection_Mobile Calcul_Position_Protection_Mobile_Mode;
        #endregion

        #region Constructor

        protected COMETH_CTRL_Gestion_Manu_PM(bool aProt_Ext, double[] aInd_occ, double aPocc, double aPderog, bool aPM2, double[] aPM2_M_Ecl2_Occ, double aPM2_Rprot_Occ0)
        {

            gi = aPM2;
            m_Prot_Ext = aProt_Ext;

            m_Rprot_Occ0 = aPM2_Rprot_Occ0;


            m_Pderog = aPderog;
            m_Pocc = aPocc;
            m_Ind_occ_gpm = aInd_occ;
            m_M_Ecl2_Occ = aPM2_M_Ecl2_Occ;




        }

        #endregion

        #region Méthodes

        public double Part_GPM_manu { get => m_Part_GPM_manu; set => m_Part_GPM_manu = value; }
        public double Rprot1_manu_b { get => m_Rprot1_manu_b; set => m_Rprot1_manu_b = value; }
        public double Rprot2_manu_b { get => m_Rprot2_manu_b; set => m_Rprot2_manu_b = value; }
        public double Alpha_manu { get => m_Alpha_manu; set => m_Alpha_manu = value; }

        #region Public 
        public void Calcul_Position_Protection_Mobile(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {

            Calcul_Position_Protection_Mobile_Mode(aEtp, aSaisonGroupe, aTemp_op_h_1);
            Calcul_Position_Protection_Mobile_PM2(aEtp);
        }

        #endregion

        #region Private
        protected abstract double Calcul_Part_GPM();

        protected bool Calcul_Jour(double aEtp)
        {

            #region Calcul Is_Jour_GPM

            // When occupied, the step counts as day only if the irradiance is nonzero. Indicator 0
            // always counts as day; -1 and any other value count as night.
            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
            {
                if (aEtp != 0)
                {
                    m_Is_Jour_GPM = true;
                }
                else
                {
                    m_Is_Jour_GPM = false;
                }


            }
            else if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 0)
            {
                m_Is_Jour_GPM = true;
            }
            else if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == -1)
            {
                m_Is_Jour_GPM = false;
            }
            else
            {
                m_Is_Jour_GPM = false;
            }

            #endregion

            return m_Is_Jour_GPM;
        }

		protected double Calcul_Part_GPM_Manu_ThE()
		{
			if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
			{
				// On the ThE path the occupied weighting is Pocc when occupied and 0 otherwise,
				// while the overall manual share is fixed at 1.
				m_Part_GPM_manu_occ = m_Pocc;
			}
			else
			{
				m_Part_GPM_manu_occ = 0;
			}
			m_Part_GPM_manu = 1;
			return m_Part_GPM_manu;
		}

		protected double Calcul_Rprot1_Manu_b()
        {

            // Weighted blend: an occupied weight of 0.6, an occupied closure of 1 and an
            // unoccupied closure of 0.5 give 0.6 + 0.2 = 0.8.
            m_Rprot1_manu_b = m_Part_GPM_manu_occ * m_Rprot1_manu_Occ_b + (1 - m_Part_GPM_manu_occ) * m_Rprot1_manu_inocc_b;

            return m_Rprot1_manu_b;

        }



        protected void Calcul_Position_Protection_Mobile_PM2(double aEtp)
        {
            // For that subclass, Set_Is_PM2_active is called before m_Is_PM2_active is read below.
            if(this is COMETH_CTRL_Gestion_Manu_PM_V)
            {
                ((COMETH_CTRL_Gestion_Manu_PM_V)this).Set_Is_PM2_active();
            }
			// The row is resolved before the flag is tested, so an exception from getLineEcl2_Occ
			// surfaces even when PM2 is inactive.
			int line = getLineEcl2_Occ();
			if (m_Is_PM2_active)
            {
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
                {

                    if (aEtp < m_M_Ecl2_Occ[line])
                    {
                        // Linear ramp up to full closure at the threshold: Occ0 0.2, threshold 400
                        // and Etp 200 give 0.2 + 0.8 × 0.5 = 0.6. Etp of 400 or more gives 1.
                        m_Rprot2_manu_b = m_Rprot_Occ0 + ((1 - m_Rprot_Occ0) * aEtp / m_M_Ecl2_Occ[line]);
                    }
                    else
                    {
                        m_Rprot2_manu_b = 1;
                    }
                }
                else
                {
                    m_Rprot2_manu_b = 0;
                }
            }
            else
            {
                m_Rprot2_manu_b = 0;
            }
        }

		protected abstract int getLineEcl2_Occ();
		#endregion

		#endregion
	}
}
