/*
 * Season record for the 2012 algorithm. It adds the jour_*_vrai and jour_*_faux start and end days
 * for heating and cooling, plus a restart-count threshold.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    internal class COMETH_Data_Saison_Groupe_Algo2012 : COMETH_Data_Saison
    {
        /// <summary>
        /// Seuil_nb_redemarrage starts at 1, while every day field starts at 0.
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
