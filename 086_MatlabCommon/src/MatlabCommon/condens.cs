/*
 * Returns how much of x lies above saturation at T_Target, and never less than zero.
 */
namespace MatlabCommon
{
    using System;

    public static class condens
    {
        public static double Fkt(double T_Target, double x, double p)
        {
            var xs = xs_t_p.Fkt(T_Target, p);
            return Math.Max(x - xs, 0);
        }
    }
}
