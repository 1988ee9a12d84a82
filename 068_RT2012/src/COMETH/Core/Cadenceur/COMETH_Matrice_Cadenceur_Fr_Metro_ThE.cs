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
    /// Calendar table of the Th-E modes, in the layout of COMETH_Matrice_Cadenceur_Fr_Metro.
    /// Like it, it holds no data in this tree.
    /// </summary>
    public class COMETH_Matrice_Cadenceur_Fr_Metro_ThE : COMETH.Moteur.Cadenceur.NORBEMEX_Matrice_Cadenceur {

        private Int32[,]? m_Matrice_Cadenceur;

        public Int32[,]? Matrice_Cadenceur { get => m_Matrice_Cadenceur; }
    }
}
