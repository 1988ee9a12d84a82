/*
 * Declares a list of IMoteur_Distribution_Groupe_Chaud items that adds a read-only Theta_Max_Ch,
 * an Init step, a ratio calculation from two int-keyed dictionaries and a scalar, and a Run that
 * takes a Chaud intergroup regulation object.
 */
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;

namespace RT2012.Extensions.Distribution_Groupe_Chaud
{
    public interface IMoteur_Distribution_Groupe_Chaud_Collection : IList<IMoteur_Distribution_Groupe_Chaud>
    {
        double Theta_Max_Ch { get; }
        void Init();
        void Calcul_Ratio_Repartition_Surfaciques(Dictionary<int, double> a_Rat_Surf_Gr, Dictionary<int, double> a_Rat_Surf_Dess_Gr, double a_Adess);
        void Run(IMoteur_Gestion_Regulation_Intergroupe_Chaud a_Ges_Reg_Dis_Intergpe);
    }
}
