// Brought from 046_RE2020 (Core/COMETH_Data_Emetteur_ECS.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Holds the input values for one hot-water emitter: hourly and weekly index arrays, correction
    /// factors and shower or bath counts. The arrays and Evacuation_eg start as null, and nothing
    /// here sizes the arrays. The constructor sets the inherited m_Name to "emetteur_ecs".
    /// </summary>
    public class COMETH_Data_Emetteur_ECS : COMETH_Data_Input_Base, NORBEMEX_Emetteur_ECS
    {
        public double[] V40_h { get; set; }
        public double Agr_em_e { get; set; }
        public double Corr_em_e { get; set; }
        public double[,] Index_semaine_ecs { get; set; }
        public double[] Index_generation_ecs { get; set; }
        public double Rat_douches_bains { get; set; }

        public int Nb_douches_bains_relies { get; set; }
        public int Nb_douches_bains_non_relies { get; set; }
        /// <summary>
        /// Set on its own. Nothing here keeps it equal to the sum of the two counts above.
        /// </summary>
        public int Nb_total_douches_bains { get; set; }

        /// <summary>
        /// Stays null unless a caller attaches a recovery unit.
        /// </summary>
        public COMETH_Data_Recuperateur_EG Evacuation_eg { get; set; } = null;

        public COMETH_Data_Emetteur_ECS()
        {
            m_Name = "emetteur_ecs";
        }
    }
}
