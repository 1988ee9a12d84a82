namespace RE2020
{
    /// <summary>
    /// Unit strings that the RentaRo_Property attributes name (the same texts the other data classes write literally).
    /// </summary>
    public static class UnitsML_RT_Consts
    {
        public const string STRING_kW = "kW";
        public const string STRING_DEGREE_C = "°C";
    }
}
