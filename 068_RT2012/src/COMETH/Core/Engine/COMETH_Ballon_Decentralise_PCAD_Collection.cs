// Brought from 046_RE2020 (Core/Engine/COMETH_Ballon_Decentralise_PCAD_Collection.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;

namespace COMETH
{
    public class COMETH_Ballon_Decentralise_PCAD_Collection : COMETH_Collection_Base<COMETH_Ballon_Decentralise_PCAD>
    {

        /// <summary>
        /// Sum over all items of the storage-tank zone volume at each item's first thermostat zone;
        /// it stays 0 for an empty collection and is changed only by Init.
        /// </summary>
        double m_v_sto_z_base_total;

        public double v_sto_z_base_total => m_v_sto_z_base_total;


        public COMETH_Ballon_Decentralise_PCAD_Collection()
            : base()
        {
        }

        /// <summary>
        /// Event-handler form of Init so the total can be rebuilt when an initialization event
        /// fires; sender and e are ignored.
        /// </summary>
        internal void COMETH_Assemblage_Ballon_PCAD_Collection_OnInitialization(object sender, EventArgs e)
        {
            Init();
        }

        public void Init()
        {
            // Reset first so that repeated calls rebuild the total instead of adding to it.
            m_v_sto_z_base_total = 0;
            foreach (COMETH_Ballon_Decentralise_PCAD itemBDPCAD in this)
            {
                // The first thermostat regulation's zone index selects the volume to add from the
                // first storage tank, e.g. z = 2 adds v_z[2].
                int lPosBase = itemBDPCAD.Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z;
                m_v_sto_z_base_total += itemBDPCAD.Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[lPosBase];
            }
        }

        public void Calcul_Volume_Puise()
        {
            foreach (COMETH_Ballon_Decentralise_PCAD itemBDPCAD in this)
            {
                // Each item's drawn volume is computed from its Qw_sto_unit_e in ECS mode before
                // its own Calcul_Qw_report runs, and the items are processed in collection order.
                itemBDPCAD.Assemblage_Ballon_Generique.Calcul_Volume_Puise(itemBDPCAD.Qw_sto_unit_e, RT_Types_Fonctionnements_Generateur.ECS);
                itemBDPCAD.Calcul_Qw_report();
            }
        }
    }
}
