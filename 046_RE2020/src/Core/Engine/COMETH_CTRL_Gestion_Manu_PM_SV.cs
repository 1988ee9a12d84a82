/*
 * Manual controller for venetian blinds (E_Type_GPM_SV). The constructor copies the blind
 * parameters, sets the manual slat angle, and chooses the per-step routine from the calculation
 * mode, throwing for any unsupported mode. On the Th_B/Th_C/Th_DB/Th_DC path, each step updates
 * the previous day's maximum operative temperature, decides day or night, sets the manual shares
 * and reads the occupied and unoccupied closures from season rows and day/irradiance columns of
 * one table. On the Th_E path, the occupied and unoccupied closures are fixed once in the
 * constructor from the slat transmission tables, and each step only redoes the shares and the
 * blend.
 */
using RE2020.Core.Enums;
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    internal class COMETH_CTRL_Gestion_Manu_PM_SV : COMETH_CTRL_Gestion_Manu_PM
    {
        #region Variables 


        #region Variables temporaires

        protected double m_Eclim_manu_SV;
        private double m_Eclim_Auto;
        protected double m_Vvent_Lim_Manu_SV;
		private double[,] m_M_Rprot1_Manu_SV;
        /// <summary>
        /// Keeps the running daily maximum across calls, so one instance belongs to one controller.
        /// </summary>
        protected COMETH_CTRL_Gestion_PM_Service m_CTRL_Gestion_PM_Service;
        protected E_Type_GPM_SV m_Type_GPM_SV;
        #endregion

        #endregion

        #region Constructeur

        public COMETH_CTRL_Gestion_Manu_PM_SV(
            NORBEMEX_CTRL_Gestion_Manu_PM_SV aCOMETH_CTRL_Gestion_Manu_PM_SV,
            bool aProt_Ext, 
            double[,] a_Tli_Dir,
            double[] a_Tld_Dif, 
            double[,] a_Tli_Ref,
            double[] aInd_occ, double aPocc, double aPderog, int aId_Ori,
            
            bool aPM2, double[] aM_Ecl2_Occ, double aRprot_Occ0
            ) : base(aProt_Ext, aInd_occ, aPocc, aPderog, aPM2, aM_Ecl2_Occ, aRprot_Occ0) {
            // Copy runs first, so the angle it reads from the parameters is replaced just below.
            this.Copy(aCOMETH_CTRL_Gestion_Manu_PM_SV);

            m_CTRL_Gestion_PM_Service = new COMETH_CTRL_Gestion_PM_Service();
			// The manual slat angle is 45°, or 90° under adaptive comfort; the Th_E path forces
			// 90° in every case.
			m_Alpha_manu = 45;
			if (Climat.Is_Conf_Adapt)
			{
			    m_Alpha_manu = 90;
			}
            if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_B || Climat.Mode.Valeur == E_Mode_de_calcul.Th_C || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
            {
                m_Is_PM2_active = aPM2;
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThBC;




            }
            else if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_EC || Climat.Mode.Valeur == E_Mode_de_calcul.Th_EB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_ERef)
            {
                Calcul_Position_Protection_Mobile_Mode = Calcul_Position_Protection_Mobile_ThE;
                m_Is_PM2_active = false;
                m_Alpha_manu = 90;
                if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
                {
                    // Toujours_Ferme is fully closed in every state, and the constructor returns
                    // before the blend and the transmission test.
                    Part_GPM_manu = 1;
                    m_Rprot1_manu_Occ_b = 1;
                    m_Rprot1_manu_inocc_b = 1;


                    return;
                }

                // Looks at the largest of the direct, diffuse and reflected transmission at the
                // 90° row (row 0). If all are below 0.1, the occupied closure is 0.9; otherwise it
                // is 1.
                if (Math.Max(Math.Max(a_Tli_Dir[getRow(m_Alpha_manu), 1], a_Tld_Dif[getRow(m_Alpha_manu)]), a_Tli_Ref[getRow(m_Alpha_manu), 0]) < 0.1)
                {
                    m_Rprot1_manu_Occ_b = 0.9;
                    m_Rprot1_manu_inocc_b = 1;
                }
                else
                {
                    m_Rprot1_manu_Occ_b = 1;
                    m_Rprot1_manu_inocc_b = 1;
                }



                // Computes Rprot1_manu_b once from the fixed closures; each ThE step recomputes it
                // with that step's occupied weighting.
                Calcul_Rprot1_Manu_b();


            }
            else { throw new NotSupportedException("Mode de calcul non supporté"); }

        }

        #region Private
        /// <summary>
        /// Maps slat angles in 15° steps from 90 down to -90 onto rows 0 to 12 (for example, 45
        /// maps to 3); any other angle returns -1.
        /// </summary>
        private int getRow(double aAlpha_Sv)
        {
            if (aAlpha_Sv == 90)
            {
                return 0;
            }
            else if (aAlpha_Sv == 75)
            {
                return 1;
            }
            else if (aAlpha_Sv == 60)
            {
                return 2;
            }
            else if (aAlpha_Sv == 45)
            {
                return 3;
            }
            else if (aAlpha_Sv == 30)
            {
                return 4;
            }
            else if (aAlpha_Sv == 15)
            {
                return 5;
            }
            else if (aAlpha_Sv == 0)
            {
                return 6;
            }
            else if (aAlpha_Sv == -15)
            {
                return 7;
            }
            else if (aAlpha_Sv == -30)
            {
                return 8;
            }
            else if (aAlpha_Sv == -45)
            {
                return 9;
            }
            else if (aAlpha_Sv == -60)
            {
                return 10;
            }
            else if (aAlpha_Sv == -75)
            {
                return 11;
            }
            else if (aAlpha_Sv == -90)
            {
                return 12;
            }
            else
            {
                return -1;
            }


        }

        /// <summary>
        /// Maps angles 0 to 75 in 15° steps onto columns, 3 apart when aParam is 0 and 2 apart
        /// otherwise: 30 gives 6 or 4. Other angles return -1.
        /// </summary>
        private int getColumn(double aGamma, int aParam) {
            if (aParam == 0)
            {
                if (aGamma == 0)
                {
                    return 0;

                }
                else if (aGamma == 15)
                {
                    return 3;
                }
                else if (aGamma == 30)
                {
                    return 6;
                }
                else if (aGamma == 45)
                {
                    return 9;
                }
                else if (aGamma == 60)
                {
                    return 12;
                }
                else if (aGamma == 75)
                {
                    return 15;
                }


            }
            else
            {
                if (aGamma == 0)
                {
                    return 0;

                }
                else if (aGamma == 15)
                {
                    return 2;
                }
                else if (aGamma == 30)
                {
                    return 4;
                }
                else if (aGamma == 45)
                {
                    return 6;
                }
                else if (aGamma == 60)
                {
                    return 8;
                }
                else if (aGamma == 75)
                {
                    return 10;
                }

            }
            
            return -1;
        }


        
        #endregion


        private void Copy(NORBEMEX_CTRL_Gestion_Manu_PM_SV aCOMETH_CTRL_Gestion_Manu_PM_SV)
        {
            m_Type_GPM_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.Type_GPM_SV;

            m_Vvent_Lim_Manu_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.Vvent_Lim_Manu;
            m_M_Rprot1_Manu_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.M_Rprot1_Manu;

            m_Eclim_Auto = aCOMETH_CTRL_Gestion_Manu_PM_SV.Eclim_Auto;
            m_Eclim_manu_SV = aCOMETH_CTRL_Gestion_Manu_PM_SV.Eclim_Manu;
            m_Alpha_manu = aCOMETH_CTRL_Gestion_Manu_PM_SV.Alpha_sv;


        }
        #endregion

        #region Méthodes 


        /// <summary>
        /// Calcul Part GPM 
        /// Calcul Fermeture a l'état occupé 
        /// 
        /// 
        /// </summary>


        #region Public

        public void Calcul_Position_Protection_Mobile_ThBC(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {


            m_Saison = aSaisonGroupe;

            // Called once per step, so the service can follow the hourly temperatures and roll its
            // maximum over at hour 23.
            m_Topj_1_max = m_CTRL_Gestion_PM_Service.Calcul_Temp_Max_Jour_Precedent(aTemp_op_h_1, Cadenceur.Heure_Legal.Valeur);

            // Must run before the closure lookup, because the table column depends on
            // m_Is_Jour_GPM.
            Calcul_Jour(aEtp);



            // Sets the occupied weighting that the blend on the next lines uses.
            Calcul_Part_GPM();

            Calcul_Rprot1_Part_GPM(aEtp);
            Calcul_Rprot1_Manu_b();


        }
        #endregion


        #region Private 



        protected override double Calcul_Part_GPM()
        {

            #region Cas Lame Fixe

            // Fixed slats: the overall manual share is 1, and the occupied weighting is Pocc when
            // occupied and 0 otherwise.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {


                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
                {
                    m_Part_GPM_manu_occ = m_Pocc;
                }
                else
                {
                    m_Part_GPM_manu_occ = 0;
                }

                Part_GPM_manu = 1;
            }

            #endregion

            #region Cas Lame Automatique
            if (m_Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking || m_Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
            {
                if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
                {
                    m_Part_GPM_manu_occ = 1;
                    // Automatic slats: while occupied, only the probability of an occupant
                    // overriding counts as manual; for example, Pocc 0.8 and Pderog 0.25 give 0.2.
                    Part_GPM_manu = m_Pocc * m_Pderog;
                }
                else
                {
                    m_Part_GPM_manu_occ = 0;
                    Part_GPM_manu = m_Part_GPM_manu_occ;
                }


            }
            else if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
            {
                m_Part_GPM_manu_occ = 1;
                Part_GPM_manu = 1;
            }

            #endregion

            return Part_GPM_manu;
        }



        /// <summary>
        /// By day, column 0 below Eclim_Auto and 1 at or above it; by night, column 2.
        /// </summary>
        private int getColone_Auto_Manu(double aEtp)
        {
            if (m_Is_Jour_GPM == true)
            {
                if (aEtp < m_Eclim_Auto)
                {
                    return 0;
                }
                else
                {
                    return 1;
                }
            }
            else
            {
                return 2;
            }
        }


        protected void Calcul_Rprot1_Part_GPM(double aEtp)
        {

            int line_occ = getLineOcc();
            int line_inocc = getLineInocc();
            int colone = getColone_Auto_Manu(aEtp);

            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
            {

                // Strong wind on an exterior blind opens it fully (0).
                if ((Climat.Vent.Valeur > m_Vvent_Lim_Manu_SV) && (m_Prot_Ext == true))
                {
                    m_Rprot1_manu_Occ_b = 0;
                }

                else
                {
                    m_Rprot1_manu_Occ_b = m_M_Rprot1_Manu_SV[line_occ, colone];

                }




            }
            else
            {
                m_Rprot1_manu_Occ_b = 0;
            }

            // Calcul Inocc
            m_Rprot1_manu_inocc_b = 0;
            // Toujours_Ferme overrides the occupied value as well, including the wind cutoff.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Toujours_Ferme)
            {
                m_Rprot1_manu_Occ_b = 1;
                m_Rprot1_manu_inocc_b = 1;
                return;



            }
            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                // Only fixed slats read an unoccupied closure from the table (rows 3 to 5); every
                // other type stays at 0.
                m_Rprot1_manu_inocc_b = m_M_Rprot1_Manu_SV[line_inocc, colone];

            }


        }

        private int getLineInocc()
        {
            // Rows 3 to 5 by season; Refroidissement and any other season fall to row 5.
            if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
            {
                return 3;
            }
            else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
            {
                return 4;
            }
            else
            {
                return 5;
            }
        }

        private void Calcul_Position_Protection_Mobile_ThE(double aEtp, E_Saison aSaisonGroupe, double aTemp_op_h_1)
        {
            m_Saison = aSaisonGroupe;
            // On the Th_E path only the weighting and the blend change per step, while the
            // closures stay as set by the constructor.
            Calcul_Part_GPM_Manu_ThE();

            Calcul_Rprot1_Manu_b();
        }


        #endregion

        #region Private

        private int getLineOcc()
        {
            // Rows 0 to 2 by season; Refroidissement and any other season fall to row 2.
            if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
            {
                return 0;

            }
            else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
            {
                return 1;
            }
            else
            {
                return 2;
            }
        }
        #endregion 



       

        protected override int getLineEcl2_Occ()
        {
            // The PM2 threshold rows are 0 to 2 for Sun_Tracking, 3 to 5 for fixed slats and 6 to
            // 8 for Automatique_45. Any other type or season throws SimulationException.
            if (m_Type_GPM_SV == E_Type_GPM_SV.Automatique_45)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                {
                    return 6;
                }
                else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                {
                    return 7;
                }
                else if (m_Saison == E_Saison.Refroidissement)
                {
                    return 8;
                }
            }
            if (m_Type_GPM_SV == E_Type_GPM_SV.Manuel_Lame_Fixe)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                {
                    return 3;
                }
                else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                {
                    return 4;
                }
                else if (m_Saison == E_Saison.Refroidissement)
                {
                    return 5;
                }
            }
            if (m_Type_GPM_SV == E_Type_GPM_SV.Sun_Tracking)
            {
                if (m_Saison == E_Saison.Chauffage_Sans_Refroidissement)
                {
                    return 0;
                }
                else if (m_Saison == E_Saison.Chauffage_Avec_Refroidissement || m_Saison == E_Saison.MiSaison)
                {
                    return 1;
                }
                else if (m_Saison == E_Saison.Refroidissement)
                {
                    return 2;
                }
            }
            throw new Exceptions.SimulationException("Gestion Protection mobile PM2 :Cas non prévu");
        }

        #endregion

    }
}
