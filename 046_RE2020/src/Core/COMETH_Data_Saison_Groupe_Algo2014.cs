/*
 * Season record for the 2014 algorithm. It holds initial Aut_ch and Aut_fr values and the same
 * vrai and faux day fields as the 2012 record, declared again rather than shared. It also holds a
 * switch threshold for heating and one for cooling.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Saison_Groupe_Algo2014 : COMETH_Data_Saison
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
        /// <summary>
        /// Both thresholds default to 0, unlike the 2012 restart threshold, which starts at 1.
        /// </summary>
        public int seuil_nb_basculement_ch { get; set; }
        public int seuil_nb_basculement_fr { get; set; }
    }
}
