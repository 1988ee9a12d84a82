using System;
using RE2020.GARTARADecoration;


namespace RE2020
{
    /// <summary>
    /// Declares Index and Name itself instead of inheriting NORBEMEX_Data_Base, so it cannot be
    /// passed where that base is expected.
    /// </summary>
    public interface NORBEMEX_Data_Paroi_Opaque
    {
        int Index { get; set; }
        string Name { get; set; }
        double Ak { get; set; }
        double Alpha { get; set; }
        double Beta { get; set; }
        int[] Id_Mas { get; set; }
    }
}
