/*
 * Computes, for each simulated hour, the position of a manually managed mobile solar protection as
 * two closure rates. The first rate is a blend of an occupied and an unoccupied rate, weighted by
 * the occupied share. The second, the PM2 rate, ramps with daylight illuminance. A derived class
 * picks a per-mode routine in its constructor and stores it in the delegate. The public hourly
 * entry point runs that routine, which sets the season and the first rate, and then runs the PM2
 * step, which reads the season through the derived class's row lookup. The classes share their
 * state through protected fields that the derived constructors fill from their inputs.
 */
namespace COMETH.Moteur.Bat.Baie.Gestion
{
    public abstract class COMETH_CTRL_Gestion_Manu_PM : COMETH_Objet, NORBEMEX_CTRL_Gestion_Manu_PM
    {
        protected bool m_PM2;
        protected bool m_Is_PM2_active;
        protected RT2012.Extensions.E_Saison m_Saison;
        protected double m_Vvent_c;
        /// <summary>
        /// Occupancy indicator for each simulation step, read at Cadenceur.T_Simul.Valeur: 1 means
        /// occupied, 0 means unoccupied and -1 means the buffer mode.
        /// </summary>
        protected double[] m_Ind_occ_gpm;
        private double[] m_M_Ecl2_Occ;
        private double m_Rprot_Occ0;
        protected double m_Temp_Op_Lim_Manu;
        protected double m_Pocc;
        protected bool m_Prot_Ext;
        protected double m_Pderog;
        protected double m_Part_GPM_manu;
        protected double m_Rprot1_manu_b;
        protected double m_Rprot2_manu_b;
        protected double m_Alpha_manu;
        protected double m_Topj_1_max;
        protected bool m_Is_Jour_GPM;
        /// <summary>
        /// Weight of the occupied rate in the blend done by Calcul_Rprot1_Manu_b; it is 0 whenever
        /// the step is unoccupied.
        /// </summary>
        protected double m_Part_GPM_manu_occ;
        protected double m_Rprot1_manu_Occ_b;
        protected double m_Rprot1_manu_inocc_b;
        /// <summary>
        /// Per-mode hourly routine invoked by Calcul_Position_Protection_Mobile; each derived
        /// constructor shown either assigns it or throws.
        /// </summary>
        protected D_Calcul_Position_Protection_Mobile Calcul_Position_Protection_Mobile_Mode;

        public double Part_GPM_manu
        {
            get { return m_Part_GPM_manu; }
            set { m_Part_GPM_manu = value; }
        }

        public double Rprot1_manu_b
        {
            get { return m_Rprot1_manu_b; }
            set { m_Rprot1_manu_b = value; }
        }

        public double Rprot2_manu_b
        {
            get { return m_Rprot2_manu_b; }
            set { m_Rprot2_manu_b = value; }
        }

        public double Alpha_manu
        {
            get { return m_Alpha_manu; }
            set { m_Alpha_manu = value; }
        }
        protected COMETH_CTRL_Gestion_Manu_PM(bool aProt_Ext, double[] aInd_occ, double aPocc, double aPderog, bool aPM2, double[] aPM2_M_Ecl2_Occ, double aPM2_Rprot_Occ0)
        {
            m_PM2 = aPM2;
            m_Prot_Ext = aProt_Ext;
            m_Rprot_Occ0 = aPM2_Rprot_Occ0;
            m_Pderog = aPderog;
            m_Pocc = aPocc;
            m_Ind_occ_gpm = aInd_occ;
            m_M_Ecl2_Occ = aPM2_M_Ecl2_Occ;
        }
        //--------------------------------------//
        //--------Fonctions----------------------//
        //--------------------------------------//
        public void Calcul_Position_Protection_Mobile(double aEtp, RT2012.Extensions.E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            //Calcul du GPM
            Calcul_Position_Protection_Mobile_Mode(aEtp, aSaisonGroupe, aTemp_op_h_1);
            // Runs after the mode routine because getLineEcl2_Occ reads the m_Saison that the
            // routine has just stored.
            Calcul_Position_Protection_Mobile_PM2(aEtp);
        }
        protected delegate void D_Calcul_Position_Protection_Mobile(double aEtp, RT2012.Extensions.E_Saison aSaisonGroupe, double aTemp_op_h_1);
        protected bool Calcul_Jour(double aEtp)
        {
            // An occupied step counts as day only when the illuminance aEtp is non-zero. An
            // unoccupied step always counts as day. The buffer mode, or any other indicator value,
            // counts as night.
            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
            {
                if (aEtp != 0)
                    m_Is_Jour_GPM = true;
                else
                    m_Is_Jour_GPM = false;
            }
            else if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 0)//Inoccupation
                m_Is_Jour_GPM = true;
            else if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == - 1) //Modetampon
                m_Is_Jour_GPM = false;
            else
                m_Is_Jour_GPM = false;
            return m_Is_Jour_GPM;
        }
        protected abstract double Calcul_Part_GPM();
        protected double Calcul_Part_GPM_Manu_ThE()
        {
            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1) //Occupation
            {
                m_Part_GPM_manu_occ = m_Pocc;
            }
            else
            {
                m_Part_GPM_manu_occ = 0;
            }

            // Under ThE the overall share is always 1; only the occupied weight follows occupancy.
            m_Part_GPM_manu = 1;

            return m_Part_GPM_manu;
        }
        protected double Calcul_Rprot1_Manu_b()
        {
            // Linear blend of the occupied and unoccupied rates. For example, weight 0.8, occupied
            // rate 0.9 and unoccupied rate 1 give 0.8 × 0.9 + 0.2 × 1 = 0.92.
            m_Rprot1_manu_b = m_Part_GPM_manu_occ * m_Rprot1_manu_Occ_b + (1 - m_Part_GPM_manu_occ) * m_Rprot1_manu_inocc_b;

            return m_Rprot1_manu_b;
        }
        protected void Calcul_Position_Protection_Mobile_PM2(double aEtp)
        {
            // The row is looked up before the activity test, so a derived lookup that throws does
            // so even when PM2 is off.
            int aLine = getLineEcl2_Occ();
            if (m_Is_PM2_active)
            {
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
                {
                    if (aEtp < m_M_Ecl2_Occ[aLine])
                    {
                        // Below the threshold the rate rises linearly from m_Rprot_Occ0 at zero
                        // illuminance to 1 at the threshold. With m_Rprot_Occ0 = 0.2, a threshold
                        // of 500 and aEtp = 250, it gives 0.2 + 0.8 × 250 / 500 = 0.6.
                        m_Rprot2_manu_b = m_Rprot_Occ0 + (1 - m_Rprot_Occ0) * aEtp / m_M_Ecl2_Occ[aLine];
                    }
                    else
                    {
                        m_Rprot2_manu_b = 1;
                    }
                }
                else
                {
                    // PM2 leaves the protection open outside occupied steps and whenever it is
                    // inactive.
                    m_Rprot2_manu_b = 0;
                }
            }
            else
            {
                m_Rprot2_manu_b = 0;
            }
        }
        protected abstract int getLineEcl2_Occ();
    }
}
