/*
 * Moves an air state toward a target temperature by adding water, with each step handled by
 * evaporate_simple at constant enthalpy. The returned T, x and ff come from the last step, and
 * xadd sums the water added over all steps.
 */
namespace MatlabCommon
{
    using System;

    public static class changestate
    {
        public struct Res
        {
            public double T;
            public double x;
            public double xadd;
            public double xnotadd;
            public double ff;
        }

        public static Res Fkt(double T, double x, double p, double T_target)
        {
            Res _res;
            _res.T = T;
            _res.x = x;
            _res.xadd = 0;
            
            int iter = 0;

            // If T already lies within 0.001 of T_target, the loop is skipped and this ff from the
            // inputs is returned with xadd = 0.
            _res.ff = phi_t_x_p.Fkt(T, x, p);

            // iter runs from 0 to 10, so there are at most 11 passes; after that the last state is
            // returned even if it is not yet within 0.001 of the target.
            while (Math.Abs(_res.T - T_target) > 0.001 && iter <= 10)
            {
                // Benötigte Menge des hinzukommenden Mediums
                var wmass = (_res.T - T_target) / hv_t.Fkt(_res.T);

                var evap = evaporate_simple.Fkt(_res.T, _res.x, p, wmass);

                _res.T = evap.T;
                _res.x = evap.x;
                _res.xadd += evap.xadd;
                _res.xnotadd = evap.xnotadd;
                _res.ff = evap.ff;

                iter += 1;
            }

            _res.xnotadd = 0;

            return _res;
        }
    }
}
