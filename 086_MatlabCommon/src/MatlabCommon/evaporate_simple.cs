/*
 * Adds wmass to the water content while keeping the enthalpy of the incoming state, then solves
 * for the new temperature and relative humidity. Everything added counts as xadd.
 */
namespace MatlabCommon
{
    public static class evaporate_simple
    {
        public struct Res
        {
            public double T;
            public double x;
            public double xadd;
            public double xnotadd;
            public double ff;
        }

        public static Res Fkt(double T, double x, double p, double wmass)
        {
            var h_ein = h_t_x_p.Fkt(T, x, p).h;
            
            Res res;
            res.x = x + wmass;
            res.T = t_h_x_p.Fkt(h_ein, res.x, p);

            res.xadd = wmass;
            res.xnotadd = 0;
            res.ff = phi_t_x_p.Fkt(res.T, res.x, p);
            
            return res;
        }
    }
}
