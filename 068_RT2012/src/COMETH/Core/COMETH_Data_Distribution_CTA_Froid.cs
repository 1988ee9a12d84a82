// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_CTA_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    /// <summary>
    /// Cold-side counterpart of the hot CTA distribution. It has the same structure, a regulation
    /// object plus a ventilation reference, but uses the cold regulation type and its own name
    /// string.
    /// </summary>
    public class COMETH_Data_Distribution_CTA_Froid : COMETH_Data_Distribution_CTA, NORBEMEX_Distribution_CTA_Froid, NORBEMEX_Distribution_CTA, IObjetBase
    {
        private COMETH_Data_Gestion_Regulation_CTA_Froid m_Gestion_Regulation_CTA_Froid;

        public COMETH_Data_Distribution_CTA_Froid()
        {
            this.m_Name = "distribution_cta_froid";
            // Created eagerly so that IGestion_Regulation_CTA_Froid is not null on a new instance.
            // Assigning Gestion_Regulation_CTA_Froid can still set it to null.
            this.m_Gestion_Regulation_CTA_Froid = new COMETH_Data_Gestion_Regulation_CTA_Froid();

        }

        /// <summary>
        /// Starts as null because nothing here assigns it. Readers must check for null or ensure it
        /// was set.
        /// </summary>
        public IRT_Data_Ventilation_Mecanique IData_Ventilation_Mecanique { get; set; }

        public COMETH_Data_Gestion_Regulation_CTA_Froid Gestion_Regulation_CTA_Froid
        {
            get => this.m_Gestion_Regulation_CTA_Froid;
            set => this.m_Gestion_Regulation_CTA_Froid = value;
        }

        /// <summary>
        /// Expression-bodied getter with no caching: each read returns the current
        /// Gestion_Regulation_CTA_Froid value.
        /// </summary>
        public NORBEMEX_Gestion_Regulation_CTA_Froid IGestion_Regulation_CTA_Froid => this.m_Gestion_Regulation_CTA_Froid;
    }
}
