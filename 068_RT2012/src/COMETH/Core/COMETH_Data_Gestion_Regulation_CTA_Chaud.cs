// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_CTA_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    /// <summary>
    /// Adds to the shared CTA settings a secondary enum, two temperature doubles and three int
    /// flags, and lists both the CTA_Chaud and the general CTA interfaces together with IObjetBase.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_CTA_Chaud : COMETH_Data_Gestion_Regulation_CTA, NORBEMEX_Gestion_Regulation_CTA_Chaud, NORBEMEX_Gestion_Regulation_CTA, IObjetBase
    {
        private RT_Gest_2nd_Ch m_Gest_2nd_Ch;
        private double m_Theta_Ext_Reg_Sup;
        private double m_Theta_Dep_2nd_Ch_Min;
        /// <summary>
        /// Is_Antigel, Is_ChaudHR and Is_Prechaud are stored as int rather than bool, so any
        /// integer is accepted; nothing here limits them to 0 or 1.
        /// </summary>
        private int m_Is_Antigel;

        private int m_Is_ChaudHR;

        private int m_Is_Prechaud;

        /// <summary>
        /// After the base constructor runs, all added fields keep their defaults: enum value 0,
        /// doubles 0 and flags 0.
        /// </summary>
        public COMETH_Data_Gestion_Regulation_CTA_Chaud()
        {
        }

        public RT_Gest_2nd_Ch Gest_2nd_Ch
        {
            get => this.m_Gest_2nd_Ch;
            set => this.m_Gest_2nd_Ch = value;
        }

        public double Theta_Ext_Reg_Sup
        {
            get => this.m_Theta_Ext_Reg_Sup;
            set => this.m_Theta_Ext_Reg_Sup = value;
        }

        public double Theta_Dep_2nd_Ch_Min
        {
            get => this.m_Theta_Dep_2nd_Ch_Min;
            set => this.m_Theta_Dep_2nd_Ch_Min = value;
        }

        public int Is_Antigel
        {
            get => this.m_Is_Antigel;
            set => this.m_Is_Antigel =value;
        }

        public int Is_ChaudHR
        {
            get => this.m_Is_ChaudHR;
            set => this.m_Is_ChaudHR = value;
        }

        public int Is_Prechaud
        {
            get => this.m_Is_Prechaud;
            set => this.m_Is_Prechaud = value;
        }
    }
}
