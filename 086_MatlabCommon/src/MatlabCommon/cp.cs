namespace MatlabCommon
{
    /// <summary>
    /// Spezifische Wärmekapazität trockener Luft in kJ/(kg*K), wie sie die Enthalpie-Funktionen brauchen
    /// </summary>
    public static class cp
    {
        public static double Fkt(double t)
        {
            // cp_t liefert J/(kg*K)
            return cp_t.Fkt(t) / 1000;
        }
    }
}
