namespace RE2020
{
    //Moteur de calcul d'une distribution pour un groupe
    // Le modèle de réseau est adapté à la structure des données récupérée : le cas est inversé, l'utilisateur ne connait pas à priori les notions liées à la distribution secondaire
    public interface IMoteur_Distribution_Groupe_ECS : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {        

        /// <summary>
        /// Unlike the heating and cooling engines, this does not extend
        /// IMoteur_Distribution_Groupe, so it offers Run instead of Init and Calcul_Reseau.
        /// </summary>
        IMoteur_Groupe Groupe { get; set; }
        IMoteur_Emetteur_ECS Emetteur_ECS { get; set; }
        /// <summary>
        /// i_ecs is a settable array whose length this contract does not fix.
        /// </summary>
        double[] i_ecs { get; set; }

        //Flux total émis par les distributions et qui doit être transportées par le réseau primaire              
        double Phi_Sys_2nd_Ecs { get; }                                      
        
        // Température de retour de la distribution secondaire
        double theta_2nd_e { get; }
        // volume de référence de stockage ECS
        double V_ef_ECS { get; }            

        // Identification de l'enclave
        int Id_encl_e { get; }
        // ID du groupe de la distribution
        int Id_Gr { get; }
        // ID de l'émetteur de la distribution
        int Id_Em { get; }
        // ID de l'espace tampon
        int Id_Et { get; }

        // Calcul des calls en ECS
        void Run();       
    }
}
