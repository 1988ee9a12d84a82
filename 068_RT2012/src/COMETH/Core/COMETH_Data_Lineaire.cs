// Brought from 046_RE2020 (Core/COMETH_Data_Lineaire.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Lineaire;

namespace COMETH
{
    /// <summary>
    /// Holds the input values of one linear element for the engine through NORBEMEX_Lineaire. The
    /// constructor only sets Name to "lineaire", so every number starts at zero, every flag at
    /// false and Id_Mas at null until a caller fills them.
    /// </summary>
    public class COMETH_Data_Lineaire : COMETH_Data_Input_Base, NORBEMEX_Lineaire
    {
        #region Constructor

        public COMETH_Data_Lineaire()
            :base()
        {
            m_Name = "lineaire";
        }
        #endregion

        #region Properties

        public int Id_Ori { get; set; }
        public double bl { get; set; }
        public double Ll { get; set; }
        public double Psil { get; set; }
        public double Sfl_NonVegetalise_annee { get; set; }
        public double Sfl_NonVegetalise_ete { get; set; }
        /// <summary>
        /// Stores the array reference the caller passes; nothing here copies it or checks its
        /// length.
        /// </summary>
        public int[] Id_Mas { get; set; }
        public double Sfl_Vegetalise_annee { get; set; }
        public double Sfl_Vegetalise_ete { get; set; }
        public bool Is_Vegetalise { get; set; }
        public int T_Simul_Deb_V { get; set; }
        public int T_Simul_Fin_V { get; set; }
        public bool Is_Detail_Calcul { get; set; }
        public int Id_Et { get; set; }

        #endregion
    }
}
