// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_ChaudiereGaz.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Classe décrivant un générateur de type chaudière gaz dans RE2020
    /// </summary>
    public class COMETH_Data_Generateur_ChaudiereGaz : COMETH_Data_Generateur_Combustion
    {
        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Generateur_ChaudiereGaz()
        {
            // This runs after the base constructor, so it replaces "generateur_a_combustion".
            m_Name = "generateur_chaudieregaz";
        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public double a_nom { get; set; }
        public double Theta_mes_nom { get; set; }
        public double a_int { get; set; }
        public double Theta_mes_int { get; set; }
    }
}
