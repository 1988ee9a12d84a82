// Brought from 046_RE2020 (Core/COMETH_Zone_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Zone;

namespace COMETH
{
    public class COMETH_Zone_Collection : COMETH_Collection_Base<COMETH_Zone>
    {
        public COMETH_Zone_Collection() : base()
        {
        }
        /// <summary>
        /// Holds the last total from Calcul_Surface_Parois_Dep_Zones. It is reset to 0 at each
        /// call, so repeated calls do not accumulate.
        /// </summary>
        double m_AT = 0;
        /// <summary>
        /// Sums O_AT_z over the zones in the collection; an empty collection returns 0.
        /// </summary>
        public double Calcul_Surface_Parois_Dep_Zones()
        {
            m_AT = 0;
            foreach (COMETH_Zone lZone in this)
            {
                m_AT += lZone.O_AT_z;
            }
            return m_AT;
        }

        public double Calcul_Surface_Parois_Dep_Plancher_Bas_Zones()
        {
            double m_AT_Perm = 0;
            foreach (COMETH_Zone lZone in this)
            {
                m_AT_Perm += lZone.O_AT_Perm_z;
            }
            return m_AT_Perm;
        }

        /// <summary>
        /// Unlike the two sums above, this one has each zone compute its useful area through
        /// Calcul_Surface_Utile_Zone instead of reading a stored value.
        /// </summary>
        public double Calcul_Surface_Utile_Zones()
        {
            double m_Agr = 0;
            foreach (COMETH_Zone lZone in this)
            {
                m_Agr += lZone.Calcul_Surface_Utile_Zone();
            }
            return m_Agr;
        }

        /// <summary>
        /// Forwards the call to each zone, in collection order.
        /// </summary>
        public void Init_Conso_Gr()
        {
            foreach (COMETH_Zone lZone in this)
            {
                lZone.Init_Conso_Gr();
            }
        }
    }
}
