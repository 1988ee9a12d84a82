// Brought from 046_RE2020 (Core/COMETH_Data_Distribution_CTA.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Shared base for the hot and cold CTA distribution data. It holds lengths, circulator powers,
    /// mean U values, a level id, a secondary type and a list of integer pairs. Every property is a
    /// plain pass-through to its backing field, with no validation.
    /// </summary>
    public class COMETH_Data_Distribution_CTA : COMETH_Data_Input_Base
    {
        private double m_Lvc;
        private double m_Lhvc;

        private RT_Type_2nd m_Type_2nd;

        private double m_Pcirculateur;
        private double m_Umoyen_Vc;

        private double m_Umoyen_Hvc;

        private double m_Pcirc_Vc;

        private Int32 m_Id_Et;

        /// <summary>
        /// Creates List_Id_Gr_Ven empty so callers can add pairs without a null check. The public
        /// setter can still replace it, including with null. No name is set here; the derived
        /// constructors set m_Name.
        /// </summary>
        public COMETH_Data_Distribution_CTA()
        {
            this.List_Id_Gr_Ven = new List<Tuple<int, int>>();
        }

        /// <summary>
        /// Each entry pairs two integers. Duplicates are not filtered and the order of insertion is
        /// kept.
        /// </summary>
        public List<Tuple<int, int>> List_Id_Gr_Ven { get; set; }

        public double Lvc
        {
            get => this.m_Lvc;
            set => this.m_Lvc = value;
        }

        public double Lhvc
        {
            get => this.m_Lhvc;

            set => this.m_Lhvc = value;
        }

        public RT_Type_2nd Type_2nd
        {
            get => this.m_Type_2nd;
            set => this.m_Type_2nd = value;
        }

        public double Pcirculateur
        {
            get => this.m_Pcirculateur;
            set => this.m_Pcirculateur = value;
        }

        public double Umoyen_Vc
        {
            get => this.m_Umoyen_Vc;
            set => this.m_Umoyen_Vc = value;
        }

        public double Umoyen_Hvc
        {
            get => this.m_Umoyen_Hvc;
            set => this.m_Umoyen_Hvc = value;
        }

        public double Pcirc_Vc
        {
            get => this.m_Pcirc_Vc;
            set => this.m_Pcirc_Vc = value;
        }

        public int Id_Et
        {
            get => this.m_Id_Et;
            set => this.m_Id_Et = value;
        }

    }
}
