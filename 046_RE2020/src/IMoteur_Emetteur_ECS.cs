namespace RE2020
{
    //Moteur de calcul d'une distribution pour un groupe
    public interface IMoteur_Emetteur_ECS
    {        

        double Agr_em_e { get; set; }

        double[] Index_generation_ecs{ get; set; }

        // Consommation
        // Débit volumique
        double qw { get; }

        /// <summary>
        /// Both calculations return void, so their results come back through members such as qw.
        /// </summary>
        void Calcul_Besoins_ECS();
        
        void Calcul_EauxGrises();
    }
}
