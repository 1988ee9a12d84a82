// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_Reversible.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Reversible thermodynamic generator. It only adds a group id, and everything else comes from
    /// the base generator.
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_Reversible : COMETH_Data_Generateur
    {
        // ------------------------------------------------------------------
        // Constructeur
        // ------------------------------------------------------------------
        public COMETH_Data_Generateur_Thermodynamique_Reversible()
        {

        }

        // ------------------------------------------------------------------
        // Propriétés
        // ------------------------------------------------------------------
        public int Id_Groupe { get; set; }
    }
}
