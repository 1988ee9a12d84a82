namespace RE2020.ObjectManager.Enums
{
    /// <summary>
    /// Description of RT_TypesVentMecaParkings.
    /// </summary>
    internal enum RT_TypesVentMecaParkings:int
    {
        /// <summary>
        /// AucuneVentilation is 0, so no ventilation is the default value.
        /// </summary>
        AucuneVentilation=0,

        VentMecaParkCouvert=1
    }
}
