using RE2020.Extensions.Emetteur;

namespace RE2020.Extensions.Emetteur_ECS_MTA
{
    /// <summary>
    /// Interface des émetteurs d'ECS MTA
    /// </summary>
    public interface IMoteur_Emetteur_ECS_MTA
    {
        /// <summary>
        /// Surface d'ECS MTA en tuyauterie de l'emetteur e
        /// </summary>
        double Agr_em_e
        {
            get;
            set;
        }

        /// <summary>
        /// generation_ecs[ichauf:0..1] = 0/1 convention idice 0 ou 1 ok à déclarer //
        /// Les generations MTA consomant l’ECS du ballon Prim_ecs.
        /// </summary>
        double[] Index_generation_ecs
        {
            // Per-generation index with one slot for each of the values 0 and 1.
            get;
            set;
        }

        /// <summary>
        ///		 * Flux MTA d'eau grise, positif pour les consommations
        ///       * en W e
        ///       * arrayout QW[12]	 Besoins en MTA des émetteurs MTA par mois
        /// </summary>
        double qw
        {
            // Positive for consumption, in W.
            get;
        }

        /// <summary>
        /// Calcul Besoins ECS MTA (Ajout RT)
        /// </summary>
        void Calcul_Besoins_ECS();
        /// <summary>
        /// Computes the emitter's grey-water flow.
        /// </summary>
        void Calcul_EauxGrises();
    }
}
