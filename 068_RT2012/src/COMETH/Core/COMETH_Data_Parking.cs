// Brought from 046_RE2020 (Core/COMETH_Data_Parking.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{

    /// <summary>
    /// Holds one parking area for the engine through NORBEMEX_Parking: type and usage, a per-day
    /// occupancy array, several int arrays, ventilation values, and flags for default parameters.
    /// The constructor names it "parking" and sizes NbjO at 365 entries of 0; every other array
    /// stays null.
    /// </summary>
    public class COMETH_Data_Parking : COMETH_Data_Input_Base, NORBEMEX_Parking, IObjetBase
    {
        /// <summary>
        /// Filled with 365 entries by the constructor, but the NbjO setter stores any array it is
        /// given, so the length is 365 only while nobody replaces it.
        /// </summary>
        private int[] m_NbjO;       // Jours d'occupations
        public COMETH_Data_Parking()
        {
            this.m_Name = "parking";
            this.m_NbjO = new int[365];
        }

        public E_Type_Parking Type_Parking { get; set; }

        public int[] NbjO
        {
            get => this.m_NbjO;
            set => this.m_NbjO = value;
        }

        public double Pec_ins { get; set; }

        public int[] PlagOse { get; set; }

        public int[] PlagOwe { get; set; }

        public int[] PlagDse { get; set; }

        public int[] PlagDwe { get; set; }

        public int Ex { get; set; }

        public E_Typologie_Parking Type_Usage { get; set; }

        public int Net { get; set; }

        public double Npl { get; set; }

        public double Dvent1 { get; set; }

        public double Dvent2 { get; set; }

        public double Pvent1 { get; set; }

        public double Pvent2 { get; set; }

        public double Pvent600 { get; set; }

        public int Reg { get; set; }

        public bool IsParamEclJoDefaut { get; set; }

        public bool IsParamEclHoDefaut { get; set; }

        public bool IsParamEclHdDefaut { get; set; }

        public bool IsParamEclPuisDefaut { get; set; }

        public bool IsParamVentilationDefaut { get; set; }

        public bool IsParamVentilationHabDefaut { get; set; }

        public bool IsVent { get; set; }
    }
}
