// Brought from 046_RE2020 (Core/COMETH_Data_Recuperateur_EG.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012;
namespace COMETH
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Adds heat-recovery details to the evacuation distribution data it extends: the recovery
    /// unit's position, exchanger count, connected and unconnected shower or bath counts, and
    /// evacuation lengths.
    /// </summary>
    public class COMETH_Data_Recuperateur_EG : COMETH_Data_Distribution_Evacuation_EG
    {
        public E_Position_Recuperateur Position_recuperateur
        {
            get;
            set;
        }

        public int Nb_echangeurs
        {
            get;
            set;
        }

        public int Nb_douches_bains_relies
        {
            get;
            set;
        }

        public int Nb_douches_bains_non_relies
        {
            get;
            set;
        }

        public double L_evac_vc
        {
            get;
            set;
        }

        public double L_evac_vnc
        {
            get;
            set;
        }

        public double L_evac
        {
            get;
            set;
        }

        public int Id_distribution_inter
        {
            get;
            set;
        }

    }

    /// <summary>
    /// A plain List, so position in the list and the Index property are separate. Lookups here go
    /// by Index.
    /// </summary>
    public class COMETH_Data_Recuperateur_EG_Collection : List<COMETH_Data_Recuperateur_EG>
    {
        /// <summary>
        /// Scans in list order and returns the first element whose Index equals aIndex, or null if
        /// none does. For example, with Index values 3 and 5 at positions 0 and 1, asking for 5
        /// returns the item at position 1.
        /// </summary>
        public COMETH_Data_Recuperateur_EG GetElementAtIndex(int aIndex)
        {
            foreach (COMETH_Data_Recuperateur_EG element in this)
            {
                if (element.Index == aIndex)
                {
                    return element;
                }
            }
            return null;
        }
    }

}
