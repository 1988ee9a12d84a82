// Brought from 046_RE2020 (Core/Engine/COMETH_CTRL_Gestion_Manu_PM_SE.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Baie.Gestion;

namespace COMETH
{
    /// <summary>
    /// Computes, under manual management, the first protection's closing ratio for occupied and
    /// unoccupied periods, using two lookup tables read from the settings object passed to the
    /// constructor. The override picks a table row through getLine and columns from the day flag.
    /// It then applies wind, daylight and PM2 rules to occupied steps and the management type to
    /// unoccupied ones.
    /// </summary>
    public class COMETH_CTRL_Gestion_Manu_PM_SE : COMETH_CTRL_Gestion_Manu_PM_V
    {
        #region Variables 

        protected double m_Temp_op_lim_manu_se;
        protected double m_Vvent_lim_manu_se;
        /// <summary>
        /// Columns 0 and 1 hold the daylight ramp parameters; columns 2 and 3 hold the day and
        /// night ratios chosen by getColoneOcc.
        /// </summary>
        protected double[,] m_M_Rprot1_manu_occ_se;
        protected double[,] m_M_Rprot1_manu_inocc_se;
        #endregion


        #region Constructeur
        public COMETH_CTRL_Gestion_Manu_PM_SE(NORBEMEX_CTRL_Gestion_Manu_PM_SE aCOMETH_CTRL_Gestion_Manu_PM_SE,
            bool aProt_Ext, double[] aIndOcc, double aPocc, double aPderog, 
             bool aPM2 , double[] aM_Ecl2_Occ, double aRprot_Occ0) : base (aCOMETH_CTRL_Gestion_Manu_PM_SE, aProt_Ext, aIndOcc, aPocc, aPderog, aPM2, aM_Ecl2_Occ, aRprot_Occ0)
        {
            m_M_Rprot1_manu_inocc_se = aCOMETH_CTRL_Gestion_Manu_PM_SE.M_Rprot1_Man_Inocc;
            m_M_Rprot1_manu_occ_se = aCOMETH_CTRL_Gestion_Manu_PM_SE.M_Rprot1_Man_Occ;


        }
        #endregion

        #region Methodes

        #region Protected
        protected override void Calcul_Rprot1_Part_GPM(double aEtp)
        {
            // Must run first so that m_Is_PM2_active is current for the branch below.
            Set_Is_PM2_active();

            int line = getLine();
            int colone_Inocc = getColoneInocc();
            int colone_Occ = getColoneOcc();

            double a_Ecl1 = m_M_Rprot1_manu_occ_se[line, 0];
            double a_Ecl2 = m_M_Rprot1_manu_occ_se[line, 1];


            if (m_Ind_occ_gpm[Cadenceur.T_Simul.Valeur] == 1)
            {
                // Wind above the limit opens an exterior protection, whatever the daylight.
                if ((Climat.Vent.Valeur > m_Vvent_lim_manu_se) && (m_Prot_Ext == true))
                {
                    m_Rprot1_manu_Occ_b = 0;

                }
                else if ((m_Is_Jour_GPM == true) && (m_Is_PM2_active == false))
                {
                    if (aEtp >= a_Ecl2)
                    {
                        m_Rprot1_manu_Occ_b = 1;
                    }
                    else
                    {
                        // Linear ramp from a_Ecl1 at zero Etp up to 1 at a_Ecl2; e.g. a_Ecl1 0.2,
                        // a_Ecl2 100 and Etp 50 give 0.2 + 0.8*50/100 = 0.6.
                        m_Rprot1_manu_Occ_b = a_Ecl1 + (1 - a_Ecl1) * aEtp / a_Ecl2;
                    }
                }
                else
                {
                    m_Rprot1_manu_Occ_b = m_M_Rprot1_manu_occ_se[line, colone_Occ];
                }


            }
            else
            {
                // Steps outside occupancy force the occupied ratio to 0.
                m_Rprot1_manu_Occ_b = 0;
            }

            // Calcul Inocc
            m_Rprot1_manu_inocc_b = 0;
            // Always-closed management fixes the unoccupied ratio at 1; any type other than this
            // one and the two manual types leaves it at 0.
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Toujours_Ferme)
            {
                m_Rprot1_manu_inocc_b = 1;

                return;



            }
            if (m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Motorisee || m_Type_GPM_SE_V == E_Type_GPM_SE_V.Manuel_Non_Motorisee)
            {
                m_Rprot1_manu_inocc_b = m_M_Rprot1_manu_inocc_se[line, colone_Inocc];

            }


        }
        #endregion
        #region private
        /// <summary>
        /// Returns column 2 by day and column 3 otherwise, matching the layout of the occupied
        /// table.
        /// </summary>
        private int getColoneOcc()
        {
            if (m_Is_Jour_GPM == true)
            {
                return 2;
            }

            return 3;

        }

        #endregion
        #endregion
    }
}
