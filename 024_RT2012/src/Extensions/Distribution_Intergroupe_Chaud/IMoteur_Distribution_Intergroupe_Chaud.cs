


/*
 * Narrows the intergroup distribution contract to the Chaud variant. It adds a settable Chaud
 * regulation object, an Init step and a settable Aut_Ch_Eff.
 */
using RT2012.Extensions.Distribution_Groupe;

namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    public interface IMoteur_Distribution_Intergroupe_Chaud : Distribution_Intergroupe.IMoteur_Distribution_Intergroupe
    {
        IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }
        void Init();
        int Aut_Ch_Eff { get; set; }
    }
}
