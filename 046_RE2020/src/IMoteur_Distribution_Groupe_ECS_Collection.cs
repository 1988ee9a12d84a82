using System.Collections.Generic;

namespace RE2020
{
    //Moteur de calcul d'une distribution pour un groupe
    // Le modèle de réseau est adapté à la structure des données récupérée : le cas est inversé, l'utilisateur ne connait pas à priori les notions liées à la distribution secondaire
    public interface IMoteur_Distribution_Groupe_ECS_Collection : IList<IMoteur_Distribution_Groupe_ECS>
    {           
        //Flux total émis par les distributions et qui doit être transportées par le réseau primaire              
        double Phi_ds_req_Ecs { get; }                                      
        // Température d'envoie au primaire
        double Theta_depart_prim_e { get; }
        // volume de référence de stockage ECS
        double V_ef_ECS { get; }

        // Id list of groups
        List<int> List_Gr { get; set; }

        // Identification de l'enclave
        int Id_encl_e { get; }

        // Netowrk initialisation
        void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e);
        // Calcul des calls en ECS
        void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs);       
    }
}
