/*
 * Inverts enthalpy to temperature in two passes: the first estimate uses values at 10 degrees, and
 * the second re-evaluates them at that estimate.
 */
namespace MatlabCommon
{
    public static class t_h_x_p
    {
        public static double Fkt(double h, double x, double p)
        {
            var t = (h - hv_t.Fkt(10) * x) / (cp.Fkt(10) + 1.86 * x);
            return (h - hv_t.Fkt(t) * x) / (cp.Fkt(t) + 1.86 * x);
        }
    }
}
