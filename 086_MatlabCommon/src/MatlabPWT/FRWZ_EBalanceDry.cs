/*
 * Dry counterpart of FRWZ_EBalance: the same energy balance, but state 2 keeps the water content
 * of state 1, so the correction solves directly for the temperature instead of iterating.
 */
namespace MatlabPWT
{
    using System;
    using MatlabCommon;

    public static class FRWZ_EBalanceDry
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
            var airOut = airIn.Clone();
            var RWZZL = RWZZLIn;
            var RWZFL = RWZFLIn;

            airOut.T[4] = airOut.T[3] + RWZZL * (airOut.T[1] - airOut.T[3]);
            airOut.T[2] = airOut.T[1] - RWZFL * (airOut.T[1] - airOut.T[3]);

            airOut.x[4] = airOut.x[3];

            var h1 = h_t_x_p.Fkt(airOut.T[1], airOut.x[1], airOut.p[1]).h;
            // h2 uses x[1], not x[2], because on this side the water content is taken as unchanged
            // between states 1 and 2.
            var h2 = h_t_x_p.Fkt(airOut.T[2], airOut.x[1], airOut.p[1]).h;
            var h3 = h_t_x_p.Fkt(airOut.T[3], airOut.x[3], airOut.p[3]).h;
            var h4 = h_t_x_p.Fkt(airOut.T[4], airOut.x[4], airOut.p[3]).h;

            var Qout = airOut.mdot[3] * (h4 - h3);
            var QinDry = airOut.mdot[1] * (h1 - h2);

            // Dividing by Math.Abs(Qout) keeps the relative check meaningful even when Qout is
            // negative.
            if (Math.Abs(Qout - QinDry) / Math.Abs(Qout) > .025)
            {
                h2 = h1 - Qout / airOut.mdot[1];
                // With x fixed, t_h_x_p gives the temperature for the balanced enthalpy in one
                // call, so no loop is needed.
                var T2Neu = t_h_x_p.Fkt(h2, airOut.x[1], airOut.p[1]);
                RWZFL = (airOut.T[1] - T2Neu) / (airOut.T[1] - airOut.T[3]);
                airOut.T[2] = T2Neu;
            }

            Res res = new Res();
            res.RWZFL = RWZFL;
            return res;
        }
    }
}
