using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// A group index may appear in several distributions' List_Gr, so a group does not belong to
    /// just one intergroup distribution.
    /// </summary>
    public interface IMoteur_Distribution_Intergroupe: IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {             
        // Numéro d'identification des groupes de chaque distribution. Ils seront utilisés pour les calcul du différents types de distribution intergroupe
        // (un groupe (index) peut être présent sur plusieurs distribution intergroupe)
        List<int> List_Gr { get; set; }
        // Index correponsond à l'index de la distribution intergroupe
        int Index { get; }
        // Identification of the thermal zone where heat losses are recovered
        int Id_Et { get; }
        double Theta_moy { get; }
        
        // Flux de chauffage réceptionné par la distribution primaire
        double Phi_Sys_Prim { get; }
        
        // Pertes de bouclage
        double Phi_Pertes_Vc { get; } 
        // auxilliaires extérieur à la vc des groupes
        double Phi_Aux_Vc { get; }
        /// <summary>
        /// Waux and Phi_Aux_Vc are both get-only outputs, read after Run.
        /// </summary>
        double Waux { get; }

        void Run();
    }
}
