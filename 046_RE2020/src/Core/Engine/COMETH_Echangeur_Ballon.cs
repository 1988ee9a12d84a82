/*
 * Holds one UA value copied from the exchanger data; CalculThetaAval lifts the downstream
 * temperature by the delivered power, capped at Pmax × Rdim, divided by that UA.
 */
using RE2020;
using System;

namespace RE2020.Core.Engine
{
    internal class COMETH_Echangeur_Ballon : COMETH_Objet
    {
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

        public virtual double CalculThetaAval( double  aQ_req, double aTheta_aval, double aPmax_Rdim)
        {
            // Example: 40 + min(1500, 1000)/100 = 50.
            return aTheta_aval + Math.Min(aQ_req, aPmax_Rdim) / m_UA_hx_Vtot;
        }

    }  
 
}
