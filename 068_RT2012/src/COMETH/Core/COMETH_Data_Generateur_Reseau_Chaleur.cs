// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Reseau_Chaleur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;
namespace COMETH
{
    /// <summary>
    /// Extends the common generator data with three numeric parameters and a seasonal hot-water
    /// setting; it has no behaviour of its own.
    /// </summary>
    public class COMETH_Data_Generateur_Reseau_Chaleur : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Reseau_Chaleur()
        {

        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double B_ss { get; set; }
        /// <summary>
        /// Like B_ss, D_ss and Theta_prs default to 0, and nothing here limits their range.
        /// </summary>
        public double D_ss { get; set; }
        public double Theta_prs { get; set; }

        /// <summary>
        /// Starts as Annuel unless a caller assigns another value, the same initial value used by
        /// the single-station thermodynamic generator data.
        /// </summary>
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
    }
}
