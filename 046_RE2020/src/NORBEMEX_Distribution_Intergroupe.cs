/*
 * Read-only primary network data of an inter-group distribution: paired vc and hvc lengths and
 * mean U values, type and function, two Pcirc values, and the Id_Et of the buffer space.
 */
using System;


namespace RE2020
{
    public interface NORBEMEX_Distribution_Intergroupe
    {
        string Name { get; }
        int Index { get; }
        double Lvc_Prim { get; }
        double Lhvc_Prim { get; }
        RT_Type_2nd Type_Prim { get; }
        E_Fonction_Prim Fonction_Prim { get; }
        double Pcirc_Prim { get; }
        double Umoyen_Vc_Prim { get; }
        double Umoyen_Hvc_Prim { get; }
        double Pcirc_Vc { get; }
        int Id_Et { get; }
    }
}
