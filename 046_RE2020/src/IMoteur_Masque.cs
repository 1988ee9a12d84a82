namespace RE2020
{
    /// <summary>
    /// Propriétés et méthodes commmunes aux masques
    /// </summary>
    public interface IMoteur_Masque
    {
        /// <summary>
        /// Coefficient d'affaiblissement au rayonnement solaire direct
        /// </summary>
        double FfDir { get; set; }
        /// <summary>
        /// Coefficient d'affaiblissement au rayonnement diffus
        /// </summary>
        double FfDiff { get; set; }
        /// <summary>
        /// Calcul pour une baie
        /// </summary>
        /// <param name="aBaie"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Baie aBaie);
        /// <summary>
        /// Calcul pour une paroi opaque
        /// </summary>
        /// <param name="aParoi_Opaque"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Opaque aParoi_Opaque);
        /// <summary>
        /// Calcul pour un pont thermique linéique
        /// </summary>
        /// <param name="aLineaire"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Lineaire aLineaire);
        /// <summary>
        /// Calcul pour une paroi d'espace tampon
        /// </summary>
        /// <param name="aParoi_Ext_Espace_Tampon"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Paroi_Ext_Espace_Tampon aParoi_Ext_Espace_Tampon);
        /// <summary>
        /// Calcul pour un capteur photovoltaique
        /// </summary>
        /// <param name="aCapteur_PV"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Capteur_PV aCapteur_PV);
        /// <summary>
        /// Calcul pour une boucle solaire
        /// </summary>
        /// <param name="aBoucleSolaire"></param>
        void calcul_coefficient_affaiblissement_solaire(IMoteur_Boucle_Solaire aBoucleSolaire);

        
    }
}
