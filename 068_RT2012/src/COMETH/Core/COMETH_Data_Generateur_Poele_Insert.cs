// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Poele_Insert.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Classe décrivant un générateur de type "poêle  inserts" dans RE2020
    /// </summary>
    public class COMETH_Data_Generateur_Poele_Insert : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Generateur_Poele_Insert() 
        {

        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        /// <summary>
        /// Rendement du le rendement nominal
        /// </summary>
        public double Eta_H_sys_N { get; set; }

        /// <summary>
        /// Puissance aux auxiliaires de ventilation
        /// </summary>
        public double Pauxvent { get; set; }
        /// <summary>
        /// The wood fuel type is declared on this class, not inherited from the combustion
        /// generator. The constructor sets no record name or defaults, so every numeric field
        /// starts at 0.
        /// </summary>
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }
    }
}
