// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_CTA_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    /// <summary>
    /// Hot-side CTA distribution data. It adds a regulation object and a ventilation reference to
    /// the base fields, and exposes the regulation object through its NORBEMEX interface.
    /// </summary>
    public class COMETH_Data_Distribution_CTA_Chaud : COMETH_Data_Distribution_CTA, NORBEMEX_Distribution_CTA_Chaud, NORBEMEX_Distribution_CTA, IObjetBase
    {
        private COMETH_Data_Gestion_Regulation_CTA_Chaud m_Gestion_Regulation_CTA_Chaud;

        public COMETH_Data_Distribution_CTA_Chaud()
        {
            this.m_Name = "distribution_cta_chaud" ;
            // Created here so that IGestion_Regulation_CTA_Chaud returns an object on a fresh
            // instance. The public setter may later replace it, including with null.
            this.m_Gestion_Regulation_CTA_Chaud = new COMETH_Data_Gestion_Regulation_CTA_Chaud();

        }

        /// <summary>
        /// Not initialised by the constructor, so it stays null until a caller assigns it.
        /// </summary>
        public IRT_Data_Ventilation_Mecanique IData_Ventilation_Mecanique { get; set; }

        public COMETH_Data_Gestion_Regulation_CTA_Chaud Gestion_Regulation_CTA_Chaud
        {
            get => this.m_Gestion_Regulation_CTA_Chaud;
            set => this.m_Gestion_Regulation_CTA_Chaud = value;
        }

        /// <summary>
        /// Reads the field on each access, so it always reflects the latest value given to
        /// Gestion_Regulation_CTA_Chaud.
        /// </summary>
        public NORBEMEX_Gestion_Regulation_CTA_Chaud IGestion_Regulation_CTA_Chaud => this.m_Gestion_Regulation_CTA_Chaud;
    }
}
