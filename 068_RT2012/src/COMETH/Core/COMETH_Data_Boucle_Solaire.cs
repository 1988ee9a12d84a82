// Brought from 046_RE2020 (Core/COMETH_Data_Boucle_Solaire.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Boucle_Solaire;
using RT2012.Extensions.PlugOut;
namespace COMETH
{
    /// <summary>
    /// Input data for a solar collector loop handled as a generator. It holds the collector
    /// orientation number, mask references, collector coefficients, and flags for the exchanger,
    /// temperature regulation and the Is_PCAD option. Everything is plain settable data read
    /// through NORBEMEX_Data_Boucle_Solaire.
    /// </summary>
    public class COMETH_Data_Boucle_Solaire : COMETH_Data_Generateur, NORBEMEX_Data_Boucle_Solaire
    {
        #region proprietes
        #region NORBEMEX_Data_Boucle_Solaire Members

        public int Id_Ori { get; set; } //numero d'orientation des capteurs
        public double a { get; set; }
        public double Eta { get; set; }
        public double a_1 { get; set; }
        public double a_2 { get; set; }
        public double ua_te { get; set; }
        public double ua_ti { get; set; }
        public double ua_hx { get; set; }
        public double k_theta { get; set; }
        public double p_np { get; set; }
        public double alpha_p { get; set; }
        public double mCp { get; set; }
        public double delta_theta_reg { get; set; }
        public double Isr_min { get; set; }
        /// <summary>
        /// Is_avec_echangeur and Is_regulateur_temperature default to false, as do all the boolean
        /// flags here.
        /// </summary>
        public bool Is_avec_echangeur { get; set; }
        public bool Is_regulateur_temperature { get; set; }
        public double m_theta_max { get; set; }
        public bool Is_PCAD { get; set; }
        /// <summary>
        /// Neither the mask collection nor Id_Mas is created by this class. Both stay null until
        /// assigned, so readers must handle null.
        /// </summary>
        public NORBEMEX_Data_Masque_Collection COMETH_Masque_Collection { get; set; }
        public int[] Id_Mas { get; set; }
        #endregion
        #endregion

        #region constructeurs
        /// <summary>
        /// Sets only the name on top of the base defaults. Every coefficient starts at 0 and every
        /// flag at false, so a loop whose values are never assigned has zero-valued coefficients.
        /// </summary>
        public COMETH_Data_Boucle_Solaire()
            : base()
        {
            m_Name = "GEN_Boucle_solaire";
        }
        #endregion
    }
}
