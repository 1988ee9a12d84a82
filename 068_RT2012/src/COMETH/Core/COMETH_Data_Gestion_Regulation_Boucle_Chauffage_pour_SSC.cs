// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    public class COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC : COMETH_Data_Input_Base, NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC
    {
        #region proprietes
        public double delta_reg_bcl_ch { get; set; }

        #region NORBEMEX_Gestion_Regulation_Boucle_Chauffage_pour_SSC Members

        /// <summary>
        /// z and v_z are the members listed for the interface; v_z is not allocated here and stays
        /// null until set, and nothing ties its length to z.
        /// </summary>
        public int z { get; set; }
        public double[] v_z { get; set; }
        #endregion
        #endregion

        #region constructeurs
        /// <summary>
        /// The base constructor runs first, then the Name property is set to a fixed label for this
        /// kind of input.
        /// </summary>
        public COMETH_Data_Gestion_Regulation_Boucle_Chauffage_pour_SSC()
            : base()
        {
            Name = "Gestion_Regulation_Boucle_Chauffage_pour_SSC";
        }
        #endregion
    }
}
