// Brought from 046_RE2020 (Core/COMETH_Data_Saison_Groupe_Algo2012.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Adds day numbers for the true and false start and end of each season, plus a restart-count
    /// threshold, to the inherited thresholds. The day numbers have no initializer and start at 0.
    /// </summary>
    public class COMETH_Data_Saison_Groupe_Algo2012 : COMETH_Data_Saison
    {
        /// <summary>
        /// The only field here with a non-zero default. Seuil_nb_redemarrage reads 1 until it is
        /// set, while the day properties read 0.
        /// </summary>
        private int m_seuil_nb_redemarrage = 1;

        public int jour_debut_vrai_ch { get; set; }
        public int jour_fin_vrai_ch { get; set; }
        public int jour_debut_faux_ch { get; set; }
        public int jour_fin_faux_ch { get; set; }
        public int jour_debut_vrai_fr { get; set; }
        public int jour_fin_vrai_fr { get; set; }
        public int jour_debut_faux_fr { get; set; }
        public int jour_fin_faux_fr { get; set; }

        public int Seuil_nb_redemarrage { get => m_seuil_nb_redemarrage; set => m_seuil_nb_redemarrage = value; }
    }
}
