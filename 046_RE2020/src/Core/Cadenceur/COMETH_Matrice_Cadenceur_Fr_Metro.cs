using System;
using System.Xml.Serialization;
using RE2020.Core.Cadenceur;
using RE2020.Core.Engine;
using RE2020.Core.Exceptions;

namespace RE2020.Core.Cadenceur {
    public class COMETH_Matrice_Cadenceur_Fr_Metro : NORBEMEX_Matrice_Cadenceur {


        /// <summary>
        /// The property hands out this array itself, so callers share and can modify its contents.
        /// </summary>
        private Int32[,]? m_Matrice_Cadenceur;

        public Int32[,]? Matrice_Cadenceur { get => m_Matrice_Cadenceur; }


    }
}
