namespace MatlabCommon
{
    /// <summary>
    /// Verdampfungsenthalpie von Wasser
    /// </summary>
    public static class hv_t
    {
        /// <param name="t">Temperatur [°C]</param>
        /// <returns>Verdampfungsenthalpie [kJ/kg], 2501 kJ/kg bei 0 °C</returns>
        public static double Fkt(double t)
        {
            return 2501.0 - 2.37 * t;
        }
    }
}
