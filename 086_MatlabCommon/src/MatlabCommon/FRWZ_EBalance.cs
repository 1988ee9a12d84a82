/*
 * Checks the energy balance of a four-state air exchange and returns a corrected RWZFL.
 * Temperatures at states 4 and 2 are first derived from the two input ratios, and enthalpy flows
 * are compared through h_t_x_p. If they differ by more than 2.5 %, a Newton iteration finds a new
 * state-2 temperature at constant relative humidity. Only RWZFL leaves the method.
 */
namespace MatlabCommon
{
    using System;

    public static class FRWZ_EBalance
    {
        public struct Res
        {
            public double RWZFL;
        }
        
        public static Res Fkt(
            ExchangerDefinitions.AIR airIn,
            double RWZZLIn,
            double RWZFLIn)
        {   
            // Works on a clone so the caller's airIn is not changed; all writes to airOut stay
            // local and are dropped when the method returns.
            var airOut = airIn.Clone();
            var RWZZL = RWZZLIn;
            var RWZFL = RWZFLIn;

            // Example: T1 = 20, T3 = 0, RWZZL = 0.8 and RWZFL = 0.7 give T4 = 0 + 0.8 * 20 = 16
            // and T2 = 20 - 0.7 * 20 = 6.
            airOut.T[4] = airOut.T[3] + RWZZL * (airOut.T[1] - airOut.T[3]);
            airOut.T[2] = airOut.T[1] - RWZFL * (airOut.T[1] - airOut.T[3]);

            airOut.x[4] = airOut.x[3];

            var h1 = h_t_x_p.Fkt(airOut.T[1], airOut.x[1], airOut.p[1]).h;
            var h2 = h_t_x_p.Fkt(airOut.T[2], airOut.x[2], airOut.p[1]).h;
            var h3 = h_t_x_p.Fkt(airOut.T[3], airOut.x[3], airOut.p[3]).h;
            var h4 = h_t_x_p.Fkt(airOut.T[4], airOut.x[4], airOut.p[3]).h;

            var Qout = airOut.mdot[3] * (h4 - h3);
            var Qin = airOut.mdot[1] * (h1 - h2);
            
            // The mismatch is measured relative to Qout: Qout = 1000 and Qin = 1030 give 0.03,
            // which is above 0.025, so a correction is made. A zero Qout with a nonzero Qin gives
            // an infinite ratio, which also enters the correction.
            if (Math.Abs(Qout - Qin) / Qout > .025)
            {
                var phi2Ein = phi_t_x_p.Fkt(airOut.T[2], airOut.x[2], airOut.p[1]);

                // h2alt is the state-2 enthalpy at which Qin would equal Qout.
                var h2alt = h1 - Qout / airOut.mdot[1];
                
                var t2Neu = airOut.T[2];
                var x2Neu = airOut.x[2];
                var h2Neu = h2;
                var hdiff = h2Neu - h2alt;

                // This loop has no iteration limit; it runs until the Newton step brings the
                // enthalpy to within 0.001.
                while (Math.Abs(h2Neu - h2alt) > .001)
                {
                    hdiff = h2Neu - h2alt;
                    
                    // Newton step on the enthalpy error: the slope dh/dT is taken numerically at
                    // the held relative humidity, so it includes the latent part from x2.
                    var tProbe = t2Neu + .01;
                    var hProbe = h_t_x_p.Fkt(tProbe, phi2Ein * xs_t_p.Fkt(tProbe, airOut.p[1]), airOut.p[1]).h;
                    t2Neu = t2Neu - hdiff * .01 / (hProbe - h2Neu);
                    
                    x2Neu = phi2Ein * xs_t_p.Fkt(t2Neu, airOut.p[1]);
                    
                    h2Neu = h_t_x_p.Fkt(t2Neu, x2Neu, airOut.p[1]).h;
                }

                // Inverts the formula used for T2 above, so RWZFL now matches the corrected
                // temperature.
                RWZFL = (airOut.T[1] - t2Neu) / (airOut.T[1] - airOut.T[3]);

                airOut.x[2] = x2Neu;
                airOut.T[2] = t2Neu;
            }

            Res res = new Res();
            res.RWZFL = RWZFL;
            return res;
        }
    }
}
