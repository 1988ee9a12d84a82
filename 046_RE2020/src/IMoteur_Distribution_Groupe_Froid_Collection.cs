using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Run takes the general IMoteur_Gestion_Regulation_Intergroupe, whereas the heating collection
    /// takes IMoteur_Gestion_Regulation_Intergroupe_Chaud.
    /// </summary>
    public interface IMoteur_Distribution_Groupe_Froid_Collection: IList<IMoteur_Distribution_Groupe_Froid>
    {
        double Theta_Min_Fr { get; }

        // Model reseau initialisation
        void Init();
        // Ratio for heat exchange definition between the groups
        // Computes the space heating power on groups for each group emitter
        void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr, double a_Adess);

        // Run type calculation linked to the scheduling of each zone in the object container manager from extension classes        
        void Run(IMoteur_Gestion_Regulation_Intergroupe a_Ges_Reg_Dis_Intergpe);
    }
}
