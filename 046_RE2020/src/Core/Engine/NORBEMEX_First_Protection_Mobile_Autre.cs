/*
 * Adds to the inherited control interfaces the settable values of one first mobile protection:
 * three Sw values, Tli and Tlid, two type selectors, wind and lighting limits,
 * operative-temperature limits, and 2D matrices for automatic, manual occupied, manual unoccupied
 * and daily schedule cases.
 */
using RE2020.Math_GARTARA;
#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Combines the mobile-protection identity with automatic and manual control interfaces for
    /// both control variants; IObjetBase also comes through NORBEMEX_Protection_Mobile.
    /// </summary>
    internal interface NORBEMEX_First_Protection_Mobile_Autre : NORBEMEX_Protection_Mobile, IObjetBase, NORBEMEX_CTRL_Gestion_Auto_PM_V, NORBEMEX_CTRL_Gestion_Auto_PM_SE, NORBEMEX_CTRL_Gestion_Manu_PM_V, NORBEMEX_CTRL_Gestion_Manu_PM_SE
    {
        double Sw1 { get; set; }
        double Sw2 { get; set; }
        double Sw3 { get; set; }
        double Tli { get; set; }
        double Tlid { get; set; }
        /// <summary>
        /// Type_PM is qualified with RE2020.Core.Enums, while the other enum-typed members here
        /// resolve without a namespace prefix.
        /// </summary>
        RE2020.Core.Enums.E_Type_PM Type_PM { get; set; }
        E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }
        double Vvent_Lim_Auto { get; set; }
        double Vvent_Lim_Manu { get; set; }
        double[,] M_Rprot1_Auto { get; set; }
        double Eclim_Auto { get; set; }
        double Temp_Op_Limh { get; set; }
        double Temp_Op_Limb { get; set; }
        double[,] M_Rprot1_Man_Occ { get; set; }
        double[,] M_Rprot1_Man_Inocc { get; set; }
        bool Detec_Pres { get; set; }
        E_Type_Horl Type_Horl { get; set; }
        double[,] M_Horl_Jour { get; set; }
        double Temp_Op_Lim_Manu { get; set; }
    }
}
