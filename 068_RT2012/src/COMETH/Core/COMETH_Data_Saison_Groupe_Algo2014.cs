// Brought from 046_RE2020 (Core/COMETH_Data_Saison_Groupe_Algo2014.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Adds initial heating and cooling authorisations, season start and end days, and separate
    /// switch-count thresholds for heating and cooling. None of these has an initializer, so all
    /// read 0 until set, while the inherited thresholds keep their 20 and 1 defaults.
    /// </summary>
    public class COMETH_Data_Saison_Groupe_Algo2014 : COMETH_Data_Saison
    {
        public int Aut_ch_initiale { get; set; }
        public int Aut_fr_initiale { get; set; }
        public int jour_debut_vrai_ch { get; set; }
        public int jour_fin_vrai_ch { get; set; }
        public int jour_debut_faux_ch { get; set; }
        public int jour_fin_faux_ch { get; set; }
        public int jour_debut_vrai_fr { get; set; }
        public int jour_fin_vrai_fr { get; set; }
        public int jour_debut_faux_fr { get; set; }
        public int jour_fin_faux_fr { get; set; }
        public int seuil_nb_basculement_ch { get; set; }
        public int seuil_nb_basculement_fr { get; set; }
    }
}
