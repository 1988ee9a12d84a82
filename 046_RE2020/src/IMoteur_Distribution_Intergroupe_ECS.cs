using System.Collections.Generic;
using System.Reflection.Emit;

namespace RE2020
{
    //Moteur d'une distribution globale. Contient toutes les distribution globale d'un même type multimodes
    public interface IMoteur_Distribution_Intergroupe_ECS: IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        
        /// <summary>
        /// The two ratio dictionaries match the parameters of
        /// IMoteur_Distribution_Groupe_ECS_Collection.Run. Rat_Surf_Gr_Ecs, together with Adess_e,
        /// also matches its Init.
        /// </summary>
        Dictionary<int, double> Rat_Bes_Gr_Ecs { get; set; }
        Dictionary<int, double> Rat_Surf_Gr_Ecs { get; set; }

        // Data foNr the consolidation of the connections between groups and primary distribution
        // Sum of areas of all heat emitters for ECS of the group
        double Adess_e { get; set; }
        // Sum of areas of all heat emitters for ECS
        double Sum_Agr_e { get; set; }
        
        /// <summary>
        /// The primary flux, temperature, auxiliaries and losses are get-only outputs of Init and
        /// Run.
        /// </summary>
        double Phi_Sys_Prim_Ecs { get; }                                  
        // Température de retour de la distribution
        double theta_moy_prim_e { get;  }

        double W_aux_e { get; }
        double W_rechauf_e { get; }

        //Pertes déperditives récupérables dans le cas de l'énergie provenant de la distribution primaire
        double phi_pertes_vc_prim_e { get; }
        double phi_pertes_hvc_prim_e { get; }
        // Identification de l'enclave
        int id_encl_e { get;  }

        // Identification of the thermal zone where heat losses are recovered
        int Id_Et { get; set; }

        // Id list of groups
        List<int> List_Gr { get; set; }

        // Modèle de distribution
        int Index { get; }

        /// <summary>
        /// This does not inherit IMoteur_Distribution_Intergroupe, so List_Gr, Index and Id_Et are
        /// declared again here with their own accessors.
        /// </summary>
        IMoteur_Distribution_Groupe_ECS_Collection Dist_Second_ECS_Collection { get; set; }

        void Init();
        //Calcul la température de départ primaire en fonction de la température de retour en ECS
        void Calcul_Theta_moy_prim_e(double aTheta_Depart_Prim_e);
        // Calcul de la distribution intergroupe
        void Run();
    }
}
