namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface des données pour la géothermie
    /// </summary>
    interface NORBEMEX_Geothermie
    {
        /// <summary>
        /// Only Latitude is settable; TAM, Delta_Ta and Teau are read-only here, and the interface
        /// does not derive from IObjetBase.
        /// </summary>
        double Latitude { get; set; }
        double TAM { get; }
        double Delta_Ta { get; }
        double Teau { get; }
    }
}
