/*
 * Returns a temperature-dependent specific heat in J/(kg*K), scaled from a value in kJ.
 */
namespace MatlabCommon
{
    using System;

    /// <summary>
    /// Beinhaltet cp_t
    /// </summary>
    public static class cp_t
    {
        public static double Fkt(double t)
        {
            var k1 = 1424.0;
            var k2 = 100.0;
            var k3 = 1.94;
            var k4 = 1.4;
            
            // Temperatures below -50 are clamped to -50, so any colder t gives the same value as
            // -50.
            var cpl = 1.0032 + Math.Pow(
                Math.Pow(k1 / (k2 + Math.Max(-50.0, t)), k4) + k3,
                -2.0);

            // cp von Luft
            return cpl * 1000; // [J/(kg*K)]
        }
    }
}
