// Brought from 046_RE2020 (Core/Engine/COMETH_Echangeur_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    public class COMETH_Echangeur_Ballon : COMETH_Objet
    {
        /// <summary>
        /// Only the copying constructor sets this coefficient. With the parameterless constructor
        /// it stays 0, and the division in CalculThetaAval gives infinity or NaN.
        /// </summary>
        private double m_UA_hx_Vtot;

        public COMETH_Echangeur_Ballon() { }
        public COMETH_Echangeur_Ballon(COMETH_Data_Echangeur_Ballon aEchangeurBallon)
        {
            Copy(aEchangeurBallon);
        }

        private void Copy(COMETH_Data_Echangeur_Ballon aEchangeurBallon)
        {
			m_UA_hx_Vtot = aEchangeurBallon.UA_hx_Vtot;
        }

        /// <summary>
        /// Returns the downstream temperature plus the required power, capped at aPmax_Rdim,
        /// divided by the coefficient. Example: aval 40, Q 5000, Pmax 3000 and coefficient 500 give
        /// 40 + 3000/500 = 46.
        /// </summary>
        public virtual double CalculThetaAval( double  aQ_req, double aTheta_aval, double aPmax_Rdim)
        {
            return aTheta_aval + Math.Min(aQ_req, aPmax_Rdim) / m_UA_hx_Vtot;
        }

    }  
 
}
