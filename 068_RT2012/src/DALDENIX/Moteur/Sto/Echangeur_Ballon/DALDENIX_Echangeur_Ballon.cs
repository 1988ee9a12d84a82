/*
 * Tank exchanger that raises the downstream temperature by the heat passed divided by a
 * conductance read from its data. Subclasses that override CalculThetaAval skip the conductance
 * entirely.
 */
using System;
using System.Linq;


namespace DALDENIX.Moteur.Sto.Echangeur_Ballon
{
    class DALDENIX_Echangeur_Ballon : DALDENIX_Objet
    {
        private double m_UA_hx_Vtot;

        public DALDENIX_Echangeur_Ballon()
            : base() { }
        public DALDENIX_Echangeur_Ballon(DALDENIX_Data_Echangeur_Ballon aEchangeurBallon)
            : base()
        {
            Copy(aEchangeurBallon);
        }

        private void Copy(DALDENIX_Data_Echangeur_Ballon aEchangeurBallon)
        {
            m_UA_hx_Vtot = aEchangeurBallon.UA_hx_Vtot;
        }

        public virtual double CalculThetaAval(double aQ_req, double aTheta_aval, double aPmax_Rdim)
        {
            double tmpRes = aTheta_aval;

            {
                // The heat passed is capped by aPmax_Rdim. For example, Q_req 3000, Pmax 2000 and
                // UA 100 give aTheta_aval + 20.
                tmpRes = aTheta_aval + Math.Min(aQ_req, aPmax_Rdim) / m_UA_hx_Vtot;
            }
            return tmpRes;
        }
    }
}
