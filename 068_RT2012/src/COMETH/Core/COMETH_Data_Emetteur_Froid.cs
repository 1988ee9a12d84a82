// Brought from 046_RE2020 (Core/COMETH_Data_Emetteur_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Holds the input values for one cold emitter, with the same property set as the heat emitter.
    /// The two classes list the properties in a different order. The constructor also sets m_Name
    /// to "emetteur", so the name alone does not tell the two emitter kinds apart.
    /// </summary>
    public class COMETH_Data_Emetteur_Froid : COMETH_Data_Input_Base, NORBEMEX_Emetteur
    {
        public COMETH_Data_Emetteur_Froid()
        {
            m_Name = "emetteur";
        }

        public double Pem_conv { get; set; }
        public double Psd { get; set; }
        public double Rat_em { get; set; }
        public double Per_dos { get; set; }
        public double Cem { get; set; }
        public double Delta_Temp_vs { get; set; }
        public double Delta_Temp_vt { get; set; }
        /// <summary>
        /// Starts as false, with an id of 0. The two are not checked against each other here.
        /// </summary>
        public bool IsConnectedToBoucheConduit { get; set; }
        public int IdBoucheConduit { get; set; }
        public double Delta_presence_ch { get; set; }
    }
}
