// Brought from 046_RE2020 (Core/COMETH_Data_Eclairage.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using RT2012.Math_GARTARA;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Lighting data held in plain get/set fields with no calculation. Ind_Eclairage and
    /// Points_Courbe_C2 start null because no constructor creates them, so readers must handle null
    /// until a caller assigns them.
    /// </summary>
    public class COMETH_Data_Eclairage : COMETH.COMETH_Data_Input_Base, COMETH.NORBEMEX_Eclairage
    {
        /// <summary>
        /// Arrays are reference types and the setter does not copy, so later changes a caller makes
        /// to the assigned array show up here.
        /// </summary>
        double[] m_Ind_Eclairage;
        public double[] Ind_Eclairage
        {
            get { return m_Ind_Eclairage; }
            set { m_Ind_Eclairage = value; }
        }

        double m_Pecl_tot;
        public double Pecl_tot
        {
            get { return m_Pecl_tot; }
            set { m_Pecl_tot = value; }
        }

        double m_Pecl_aux;
        public double Pecl_aux
        {
            get { return m_Pecl_aux; }
            set { m_Pecl_aux = value; }
        }

        double m_Crec_ecl_conv;
        public double Crec_ecl_conv
        {
            get { return m_Crec_ecl_conv; }
            set { m_Crec_ecl_conv = value; }
        }

        double m_Crec_ecl_rad;
        public double Crec_ecl_rad
        {
            get { return m_Crec_ecl_rad; }
            set { m_Crec_ecl_rad = value; }
        }

        double m_Crec_ecl_non_emis;
        public double Crec_ecl_non_emis
        {
            get { return m_Crec_ecl_non_emis; }
            set { m_Crec_ecl_non_emis = value; }
        }

        double m_C1;
        public double C1
        {
            get { return m_C1; }
            set { m_C1 = value; }
        }

        /// <summary>
        /// The list of COMETH_Point is also stored by reference with no copy, no ordering check and
        /// no check for empty or duplicate points.
        /// </summary>
        List<COMETH_Point> m_Points_Courbe_C2;
        public List<COMETH_Point> Points_Courbe_C2
        {
            get { return m_Points_Courbe_C2; }
            set { m_Points_Courbe_C2 = value; }
        }

        double m_Alocal;
        public double Alocal
        {
            get { return m_Alocal; }
            set { m_Alocal = value; }
        }

        double m_Ratio_ecl_nat;
        public double Ratio_ecl_nat
        {
            get { return m_Ratio_ecl_nat; }
            set { m_Ratio_ecl_nat = value; }
        }

        double m_Rat_local;
        public double Rat_local
        {
            get { return m_Rat_local; }
            set { m_Rat_local = value; }
        }

        /// <summary>
        /// Exposed under the property name Nb_Gest_Ecl but backed by m_Fr_Grad_ecl. It defaults to
        /// Gestion_fractionnee, while Type_baie and Type_volume below default to their enums' zero
        /// value.
        /// </summary>
        E_Fr_Grad_ecl m_Fr_Grad_ecl = E_Fr_Grad_ecl.Gestion_fractionnee;
        public E_Fr_Grad_ecl Nb_Gest_Ecl
        {
            get { return m_Fr_Grad_ecl; }
            set { m_Fr_Grad_ecl = value; }
        }

        E_Type_Baie m_Type_baie;
        public E_Type_Baie Type_baie
        {
            get { return m_Type_baie; }
            set { m_Type_baie = value; }
        }

        E_Type_volume m_Type_volume;
        public E_Type_volume Type_volume
        {
            get { return m_Type_volume; }
            set { m_Type_volume = value; }
        }
    }

    /// <summary>
    /// Collection of lighting records. The empty constructor adds nothing to the base.
    /// </summary>
    public class COMETH_Data_Eclairage_Collection : COMETH_Data_Base_Collection<COMETH_Data_Eclairage>
    {
        public COMETH_Data_Eclairage_Collection()
        {
        }
    }
}
