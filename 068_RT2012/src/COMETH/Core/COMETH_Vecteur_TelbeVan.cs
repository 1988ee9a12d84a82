// Brought from 046_RE2020 (Core/COMETH_Vecteur_TelbeVan.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using RT2012.Extensions.Interfaces_Extension.Enums;

namespace COMETH
{
    // Classe de gestion des vecteurs de consommation électrique des systèmes
    public class COMETH_Vecteur_TelbeVan
    {
        /// <summary>
        /// Number of entries, one per value of RT_TypesPosteConsommation, fixed at construction.
        /// Each loop below runs over 0..Taille-1.
        /// </summary>
        public int Taille { get; private set; }
        double[] m_W;

        public COMETH_Vecteur_TelbeVan()
        {
            Taille = Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length;
            m_W = new double[Taille];
        }
        /// <summary>
        /// Casts the enum to int to find the slot, so the enum values must lie in 0..Taille-1. A
        /// value outside that range throws an IndexOutOfRangeException.
        /// </summary>
        public double this[RT_TypesPosteConsommation aIndex]
        {
            get
            {
                return m_W[(int)aIndex];
            }
            set
            {
                m_W[(int)aIndex] = value;
            }
        }
        public double this[int aIndex]
        {
            get
            {
                return m_W[aIndex];
            }
            set
            {
                m_W[aIndex] = value;
            }
        }
        public void Clear()
        {
            for (int h_i = 0; h_i < Taille; h_i++)
            {
                m_W[h_i] = 0.0;
            }
        }
        /// <summary>
        /// Accumulates into the argument and leaves this vector unchanged. With this = [1, 2] and
        /// target = [3, 0], target becomes [4, 2]. The argument must have at least Taille entries.
        /// </summary>
        public void AddTo(COMETH_Vecteur_TelbeVan aEF_Poste_Elec)
        {
            for (int h_i = 0; h_i < Taille; h_i++)
            {
                aEF_Poste_Elec[h_i] += m_W[h_i]; 
            }
        }
        /// <summary>
        /// Returns the sum of this vector's own entries; for example, [1, 2, 3] gives 6.
        /// </summary>
        public double Somme(COMETH_Vecteur_TelbeVan aEF_Poste_Elec)
        {
            double W_tot=0;

            for (int h_i = 0; h_i < Taille; h_i++)
            {
                W_tot += m_W[h_i];
            }
            return W_tot;
        }
    }
}
