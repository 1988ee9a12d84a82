/*
 * Read-only record of scalar inputs for an intergroup distribution, made of doubles, ints, an
 * Enums.RT_Type_2nd value and an E_Fonction_Prim value.
 */
namespace RT2012.Extensions.Distribution_Intergroupe_Chaud
{
    public interface NORBEMEX_Distribution_Intergroupe
    {
        string Name { get; }
        int Index { get; }
        double Lvc_Prim { get; }
        double Lhvc_Prim { get; }
        Enums.RT_Type_2nd Type_Prim { get; }
        E_Fonction_Prim Fonction_Prim { get; }
        double Pcirc_Prim { get; }
        double Umoyen_Vc_Prim { get; }
        double Umoyen_Hvc_Prim { get; }
        double Pcirc_Vc { get; }
        int Id_Et { get; }
    }
}
