// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_Thermostat_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RT2012;
namespace COMETH
{
    public class COMETH_Data_Gestion_Regulation_Thermostat_Ballon : COMETH_Data_Input_Base, NORBEMEX_Gestion_Regulation_Thermostat_Ballon
    {
        #region proprietes
        /// <summary>
        /// All scalar settings here are auto-properties that start at 0; v_z is not allocated,
        /// stays null until set, and nothing checks its length against z or n_zone.
        /// </summary>
        public double theta_c { get; set; }
        public double delta_theta { get; set; }
        public int z { get; set; }
        public int z_reg { get; set; }
        public double[] v_z { get; set; }
        public int type_gest_th { get; set; }
        public int n_zone { get; set; }

        /// <summary>
        /// The extension property starts null, because the constructor does not create it.
        /// </summary>
        public COMETH_Data_Serialisable<IData_Gestion_Regulation_Thermostat_Ballon_Extension> Data_Gestion_Regulation_Thermostat_Ballon_Extension { get; set; }

        #endregion

        #region constructeurs
        /// <summary>
        /// Runs the base constructor, then sets the inherited m_Name field to a fixed label; the
        /// AS_Instantane subclass keeps this same label because its own constructor only calls this
        /// one.
        /// </summary>
        public COMETH_Data_Gestion_Regulation_Thermostat_Ballon()
            : base()
        {
            m_Name = "Gestion_Regulation_Thermostat_Ballon";
        }
        #endregion
    }
    public class COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane : COMETH_Data_Gestion_Regulation_Thermostat_Ballon, NORBEMEX_Gestion_Regulation_Thermostat_Ballon_AS_Instantane
    {
        #region constructeurs
        public COMETH_Data_Gestion_Regulation_Thermostat_Ballon_AS_Instantane()
            : base()
        {
        }
        #endregion
    }
}
