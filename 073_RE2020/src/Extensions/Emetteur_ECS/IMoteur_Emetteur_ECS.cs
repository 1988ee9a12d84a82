namespace RE2020.Extensions.Emetteur_ECS
{
    /// <summary>
    /// Interface des moteurs des répartitions des émetteurs ECS
    /// </summary>
    public interface IMoteur_Emetteur_ECS
    {
        #region Properties

        /// <summary>
        /// Ratio surfacique de l’émetteur associé à la distribution intergroupe primaire E
        /// </summary>
        double Agr_em_e { get; set; }

        /// <summary>
        /// Tableau de l’index généré de l’émetteur ECS
        /// </summary>
        double[] Index_generation_ecs { get; set; }

        /// <summary>
        /// Débit momentané d’eau en sortie d’émetteur
        /// </summary>
        double qw { get; }
        #endregion

        #region Methods

        /// <summary>
        /// Calcul des besoins ECS en intermittent à réintégrer à la partie continue en fonction du type d’intermittence : par exemple la réintégration en continue des besoins en mode bureau partie jour
        /// </summary>
        void Calcul_Besoins_ECS();

        /// <summary>
        /// Calcul des eaux Grises 
        /// </summary>
        void Calcul_EauxGrises();
        #endregion
    }
}
