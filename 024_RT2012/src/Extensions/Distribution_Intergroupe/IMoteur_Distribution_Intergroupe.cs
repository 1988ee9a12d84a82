/*
 * Declares an intergroup distribution on the buffer-space connection contract. It holds a settable
 * List_Gr of int group identifiers, read-only indices and computed doubles, and a parameterless
 * Run.
 */
using System.Collections.Generic;
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.EspaceTampon;

namespace RT2012.Extensions.Distribution_Intergroupe
{
    public interface IMoteur_Distribution_Intergroupe : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        List<int> List_Gr { get; set; }
        int Index { get; }
        int Id_Et { get; }
        double Theta_moy { get; }
        double Phi_Sys_Prim { get; }
        double Phi_Pertes_Vc { get; }
        double Phi_Aux_Vc { get; }
        double Waux { get; }
        void Run();
    }
}
