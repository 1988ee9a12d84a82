namespace MatlabCommon
{
    /// <summary>
    /// Enthalpie feuchter Luft
    /// </summary>
    public static class h_t_x_p
    {
        public struct Res
        {
            public double h;
        }

        /// <summary>
        /// Function "h_t_x_p"
        /// </summary>
        /// <param name="t">Lufttemperatur [°C]</param>
        /// <param name="x">Wassergehalt [kg/kg]</param>
        /// <param name="p">Luftdruck [Pa]</param>
        /// <returns>Enthalpie h [kJ/kg trockene Luft], bezogen auf 0 °C</returns>
        public static Res Fkt(double t, double x, double p)
        {
            Res res;
            // Dry air plus vapour: cp(t)*t + x*(hv_t(t) + cpD*t), with cpD = 1.86 kJ/(kg*K), the
            // evaporation enthalpy taken at t as in t_h_x_p, of which this is the inverse.
            res.h = cp.Fkt(t) * t + x * (hv_t.Fkt(t) + 1.86 * t);
            return res;
        }
    }
}
