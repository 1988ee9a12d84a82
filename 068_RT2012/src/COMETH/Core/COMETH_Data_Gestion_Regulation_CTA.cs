// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Regulation_CTA.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Holds the regulation data shared by the CTA subclasses: three enum settings and five
    /// doubles, each exposed by a property that reads or writes its field without checks.
    /// </summary>
    public class COMETH_Data_Gestion_Regulation_CTA : COMETH_Data_Input_Base
    {
        private RT_Type_2nd m_Type_2nd;

        private RT_Gest_Circ_2nd m_Gest_Circ_2nd;

        private RT_Mode_Reg_Debit_CTA m_Mode_Reg_Debit;

        /// <summary>
        /// m_Q2nd_Resid and m_Qnom have no access modifier, which in C# makes them private like the
        /// other fields.
        /// </summary>
        double m_Q2nd_Resid;

        double m_Qnom;
        private double m_Delta_Theta_Em_Dim;
        private double m_Theta_Dep_Dim;

        private double m_Theta_Ret_Dim;

        /// <summary>
        /// The empty constructor leaves every field at its default: each enum field holds the value
        /// 0, whether or not that is a named member, and the doubles start at 0.
        /// </summary>
        public COMETH_Data_Gestion_Regulation_CTA()
        {
        }

        public RT_Type_2nd Type_2nd
        {
            get => this.m_Type_2nd;
            set => this.m_Type_2nd = value;
        }

        public RT_Gest_Circ_2nd Gest_Circ_2nd
        {
            get => this.m_Gest_Circ_2nd;
            set => this.m_Gest_Circ_2nd = value;
        }

        public RT_Mode_Reg_Debit_CTA Mode_Reg_Debit
        {
            get => this.m_Mode_Reg_Debit;
            set => this.m_Mode_Reg_Debit =value;
        }

        public double Q2nd_Resid
        {
            get => this.m_Q2nd_Resid;
            set => this.m_Q2nd_Resid = value;
        }

        public double Qnom
        {
            get => this.m_Qnom;
            set => this.m_Qnom = value;
        }

        public double Delta_Theta_Em_Dim
        {
            get => this.m_Delta_Theta_Em_Dim;
            set => this.m_Delta_Theta_Em_Dim = value;
        }

        /// <summary>
        /// Theta_Dep_Dim and Theta_Ret_Dim are stored apart from Delta_Theta_Em_Dim, and no
        /// property recomputes one from the others.
        /// </summary>
        public double Theta_Dep_Dim
        {
            get => this.m_Theta_Dep_Dim;
            set => this.m_Theta_Dep_Dim = value;
        }

        public double Theta_Ret_Dim
        {
            get => this.m_Theta_Ret_Dim;
            set => this.m_Theta_Ret_Dim = value;
        }
    }
}
