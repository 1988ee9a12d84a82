// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Generique_Matrice.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Adds to the single-station thermodynamic generator data a set of two-dimensional value
    /// matrices, a generator type and a position; the class only holds values and has no logic of
    /// its own.
    /// </summary>
    public class COMETH_Data_Generateur_Generique_Matrice : COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Generateur_Generique_Matrice() 
        {
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double Id_com_pertes_caux { get; set; }
        /// <summary>
        /// Each ValMat_ matrix starts out null because the constructor assigns nothing, and this
        /// class does not tie the matrices' shapes to one another, so code reading them must handle
        /// a missing or differently sized matrix.
        /// </summary>
        public double[,] ValMat_Pfou { get; set; }
        public double[,] ValMat_Pabs { get; set; }
        public double[,] ValMat_Rendement { get; set; }
        public double[,] ValMat_Pthrecamont { get; set; }
        public double[,] ValMat_Pthrecamb { get; set; }
        public double[,] ValMat_Paux { get; set; }
        public double[,] ValMat_Pelecfou { get; set; }
        public double[,] ValMat_Pthrecmot { get; set; }

        /// <summary>
        /// Left unassigned, it holds the zero value of E_Generateur.
        /// </summary>
        public E_Generateur Type_Generateur { get; set; }

        /// <summary>
        /// Defaults to 0 when no position is assigned.
        /// </summary>
        public int Pos_Gen { get; set; }
    }
}
