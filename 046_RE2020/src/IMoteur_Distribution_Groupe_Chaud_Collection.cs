using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// A list of heating group engines, plus collection-level Init, Run and Theta_Max_Ch.
    /// </summary>
    public interface IMoteur_Distribution_Groupe_Chaud_Collection : IList<IMoteur_Distribution_Groupe_Chaud>
    {   
        // Model reseau initialisation
        void Init();
        // Ratio for heat exchange definition between the groups
        // Computes the space heating power on groups for each group emitter
        double Theta_Max_Ch { get; }
        /// <summary>
        /// Both dictionaries are references, so an implementation can fill them in place. a_Adess
        /// is passed by value.
        /// </summary>
        void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr, double a_Adess);

        // Run type calculation linked to the scheduling of each zone in the object container manager from extension classes  
        void Run(IMoteur_Gestion_Regulation_Intergroupe_Chaud a_Ges_Reg_Dis_Intergpe);
    }
}
