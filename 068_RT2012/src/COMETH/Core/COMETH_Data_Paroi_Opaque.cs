// Brought from 046_RE2020 (Core/COMETH_Data_Paroi_Opaque.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    /// <summary>
    /// Holds one opaque wall for the engine through NORBEMEX_Data_Paroi_Opaque: angles Alpha and
    /// Beta, orientation, area values with year and summer variants, mask ids, a vegetation period,
    /// an inclination type and Uk_Beta. The constructor only sets Name to "Paroi_Opaque".
    /// </summary>
    public class COMETH_Data_Paroi_Opaque : COMETH_Data_Input_Base, NORBEMEX_Data_Paroi_Opaque
    {
        public COMETH_Data_Paroi_Opaque()
        {
            this.m_Name = "Paroi_Opaque";
        }

        public double Alpha { get; set; }

        /// <summary>
        /// Stored as given, unlike the buffer-space wall's Beta, which is rounded to a multiple of
        /// 5.
        /// </summary>
        public double Beta { get; set; }

        public int Id_Ori { get; set; }

        public double Ak { get; set; }

        public double Sfk_annee { get; set; }

        public double Sfk_ete { get; set; }

        public int[] Id_Mas { get; set; }

        public double Sf_Vk_annee { get; set; }

        public double Sf_Vk_ete { get; set; }

        public bool Is_Vegetalise { get; set; }

        public int T_Simul_Deb_V { get; set; }

        public int T_Simul_Fin_V { get; set; }

        public E_Type_Paroi_Inclk Type_Paroi_Inclk { get; set; }

        public double Uk_Beta { get; set; }

        public int Id_Et { get; set; }
    }
}
