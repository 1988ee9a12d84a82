namespace RE2020
{
    /// <summary>
    /// Pour les machines thermodynamique reversibles (pompe à chaleurs ou Groupe d'eau glacées) - Calcul en froid.
    /// </summary>
    public interface IMoteur_Generateur_Thermodynamique_Reversible: IMoteur_Generateur_Thermodynamique
    {
        /// <summary>
        /// Generateur thermo chauffage connecté au systeme 
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; }
        /// <summary>
        /// Generateur thermo refroidissement connecté au systeme  
        /// </summary>
        IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get; }
    }
}
