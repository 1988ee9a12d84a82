using System;

namespace RE2020.Core.Cadenceur {
    /// <summary>
    /// Calendar table of the Th-E modes, in the layout of COMETH_Matrice_Cadenceur_Fr_Metro.
    /// Like it, it holds no data in this tree.
    /// </summary>
    public class COMETH_Matrice_Cadenceur_Fr_Metro_ThE : NORBEMEX_Matrice_Cadenceur {

        private Int32[,]? m_Matrice_Cadenceur;

        public Int32[,]? Matrice_Cadenceur { get => m_Matrice_Cadenceur; }
    }
}
