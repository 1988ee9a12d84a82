/*
 * Declares a list of Froid group distributions that has the same shape as the Chaud collection. It
 * exposes Theta_Min_Fr instead, and its Run takes the base IMoteur_Gestion_Regulation_Intergroupe
 * rather than a Chaud-specific regulation.
 */
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe;

namespace RT2012.Extensions.Distribution_Groupe_Froid
{
    public interface IMoteur_Distribution_Groupe_Froid_Collection : IList<IMoteur_Distribution_Groupe_Froid>
    {
        double Theta_Min_Fr { get; }
        void Init();
        void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr,double a_Adess);
        void Run(IMoteur_Gestion_Regulation_Intergroupe a_Ges_Reg_Dis_Intergpe);
    }
}
