// Brought from 046_RE2020 (Core/Engine/NORBEMEX_First_Protection_Mobile_Venitien.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Baie.Gestion.Manu;
using COMETH.Moteur.Bat.Baie.Gestion.Auto;
#pragma warning disable CA1069, CS8981
namespace COMETH
{
    /// <summary>
    /// Venetian-blind variant; IObjetBase also comes through NORBEMEX_Protection_Mobile.
    /// </summary>
    public interface NORBEMEX_First_Protection_Mobile_Venitien : NORBEMEX_Protection_Mobile, IObjetBase, NORBEMEX_CTRL_Gestion_Manu_PM_SV, NORBEMEX_CTRL_Gestion_Auto_PM_SV
    {
        double[,] Sw_Dir { get; set; }
        double[,] Sw_Dif { get; set; }
        double[,] Sw_Ref { get; set; }
        double[,] Tl_Dir { get; set; }
        /// <summary>
        /// Tl_Dif is one-dimensional while the other Sw_ and Tl_ tables are two-dimensional, so it
        /// is indexed with a single subscript.
        /// </summary>
        double[] Tl_Dif { get; set; }
        double[,] Tl_Ref { get; set; }
        E_Type_GPM_SV Type_GPM_SV { get; set; }
        double Vvent_Lim_Manu { get; set; }
        double Vvent_Lim_Auto { get; set; }
        double[,] M_Rprot1_Auto { get; set; }
        double[,] M_Rprot1_Manu { get; set; }
        E_Type_Horl Type_Horl { get; set; }
        double[,] M_Horl_Jour { get; set; }
        double Eclim_Auto { get; set; }
        double Eclim_Manu { get; set; }
        double Alpha_sv { get; set; } // Angle des lames - Par rapport à l'horizontale
        bool Is_Alpha_sv_Cor { get; set; } // Angle des lames - NON corrigé
    }
}
