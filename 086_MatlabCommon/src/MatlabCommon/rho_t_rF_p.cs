namespace MatlabCommon
{
    public static class rho_t_rF_p
    {
        public struct Res
        {
            public double _t;
        };

        /// <summary>
        /// Errechnung der Dichte feuchter Luft
        /// </summary>
        /// <param name="t">Lufttemperatur [°C]</param>
        /// <param name="rF">Relative Luftfeuchtigkeit [-]</param>
        /// <param name="p">Luftdruck [Pa]</param>
        /// <returns>Dichte der Luft bei Temperatur t [kg/m^3]</returns>
        /// <remarks>Konstanten werden bewusst hier hinterlegt. Bitte auf Aktualität prüfen!</remarks>
        public static double Fkt(double t, double rF, double p)
        {
            // Konstanten für Luft und Wasser
            var M = 18.0; // Molare Masse von Wasser [kg/kmol]
            // Density follows the ideal gas law for a mix of dry air and vapour: rho = (M*pw +
            // L*(p - pw)) / (R*T). With rF as a fraction from 0 to 1, pw is the vapour partial
            // pressure in Pa.
            var L = 28.96; // Molare Masse von Luft [kg/kmol]
            var R = 8314.472; // Universelle Gaskonstante [J/(kmol*K)]
            
            // Partialdruck (Wasser) in Luft bei Temperatur t
            var pw = rF * pds_t.Fkt(t).pds_tx;
            
            // Dichte der Luft unter Berücksichtigung des Wasserdampfgehalts unter der relativen Luftfeuchte
            return 1 / (R * (273.15 + t)) * (M * pw + L * (p - pw));
        }
    }
}
