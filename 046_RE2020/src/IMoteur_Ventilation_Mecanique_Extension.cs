namespace RE2020
{
    /// <summary>
    /// Interface pour les moteurs des VMC qui sont effectués par des DLL "Extensions"
    /// </summary>
    public interface IMoteur_Ventilation_Mecanique_Extension : IMoteur_Ventilation_Mecanique, IMoteur_Extension
    {
        /// <summary>
        /// Only member added beyond IMoteur_Ventilation_Mecanique and IMoteur_Extension.
        /// </summary>
        double C_Vent { get; }
    }

    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    public interface IMoteur_Ventilation_Mecanique_Extension_Metadata
    {
        /// <summary>
        /// Only a read-only type-name string is exposed.
        /// </summary>
        string DataType { get; }
    }
}
