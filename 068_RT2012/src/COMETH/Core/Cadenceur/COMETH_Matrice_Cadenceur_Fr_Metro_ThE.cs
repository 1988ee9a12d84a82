// Brought from 046_RE2020 (Core/Cadenceur/COMETH_Matrice_Cadenceur_Fr_Metro_ThE.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH {
    /// <summary>
    /// Calendar table of the Th-E modes, in the layout of COMETH_Matrice_Cadenceur_Fr_Metro: the 672
    /// hours (28 days) of the Th-E weather sequences (RT2012.Meteo.COMETH_Matrice_Meteo_THCE2012_*).
    /// </summary>
    public class COMETH_Matrice_Cadenceur_Fr_Metro_ThE : COMETH.Moteur.Cadenceur.NORBEMEX_Matrice_Cadenceur {

        private Int32[,]? m_Matrice_Cadenceur;

        public Int32[,]? Matrice_Cadenceur { get => m_Matrice_Cadenceur; }

        /// <summary>
        /// Four weeks of the annual calendar from Monday 16 July (hour 4704, the summer day of the
        /// Th-E weather), hours renumbered from 0 as Load_Data_Cadenceur(aHeureDebut, aHeureFin) does.
        /// </summary>
        public COMETH_Matrice_Cadenceur_Fr_Metro_ThE()
        {
            Int32[,] lAnnee = new COMETH.Extensions.Cadenceur.COMETH_Matrice_Cadenceur_Fr_Metro().Matrice_Cadenceur;
            m_Matrice_Cadenceur = new Int32[672, 10];
            for (int i = 0; i < 672; i++)
            {
                m_Matrice_Cadenceur[i, 0] = i;
                m_Matrice_Cadenceur[i, 1] = i + 1;
                for (int j = 2; j < 10; j++)
                {
                    m_Matrice_Cadenceur[i, j] = lAnnee[4704 + i, j];
                }
            }
        }
    }
}
