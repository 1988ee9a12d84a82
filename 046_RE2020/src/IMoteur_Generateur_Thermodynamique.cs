namespace RE2020
{
    /// <summary>
    /// Pour toutes les sources froides classiques  : air, eau souterraines, puits canadiens, fleuve, geothermie... 
    /// </summary>
    public interface IMoteur_Generateur_Thermodynamique: IMoteur_Generateur
    {
        /// <summary>
        /// Source froide du PAC (aéraulique ou hydraulique)
        /// </summary>
        IMoteur_Source_Amont Source_Amont { get; set; }
        /// <summary>
        /// Temperature de la source froide en temps reel, pour prendre en compte l'extraction de dilorie
        /// </summary>
        double Theta_amont { get; set; }
        /// <summary>
        /// Auxiliary consumption of the source, settable from outside. The generator itself does
        /// not have to compute it.
        /// </summary>
        double Waux_Am { get; set; }
        /// <summary>
        /// Read-only, derived by the generator.
        /// </summary>
        double Phi_Rejet { get; }
    }
}
