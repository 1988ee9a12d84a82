// Brought from 046_RE2020 (Core/Engine/COMETH_CTRL_Gestion_PM_Service.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;

namespace COMETH
{
    /// <summary>
    /// Keeps a running daily maximum of the temperature passed in each hour and returns the maximum
    /// of the last completed day. Both fields start at 18, so calls made before the first day
    /// closes return 18.
    /// </summary>
    public class COMETH_CTRL_Gestion_PM_Service
    {

        #region Variables

        #region Variables temporaires

        private double m_Topjmax = 18;
        private double m_Topjmax_prec = 18;

        #endregion 

        #region variables sorties



        #endregion
        #endregion

        #region Ctrl

        #region Public

        internal double Calcul_Temp_Max_Jour_Precedent(double aTemp_op_h_1, int aHeureLegal)
        {
            m_Topjmax = Math.Max(m_Topjmax, aTemp_op_h_1);
            // A legal hour with remainder 23 modulo 24, such as 23 or 47, closes the day. The
            // maximum including this hour becomes the returned value, and the accumulator restarts
            // at 0.
            if (aHeureLegal % 24 == 23)
            {
                m_Topjmax_prec = m_Topjmax;
                m_Topjmax = 0;
            }


            return m_Topjmax_prec;

        }

        #endregion

        #region Private

        #endregion

        #endregion


    }
}
