// Brought from 046_RE2020 (Core/COMETH_Data_Protection_Mobile_Venitien.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Input record for a venetian-blind protection. It holds 13-row tables for solar and light
    /// transmission plus auto and manual control matrices. Every two-dimensional table has a jagged
    /// twin built by the two conversion helpers.
    /// </summary>
    public class COMETH_Data_Protection_Mobile_Venitien : COMETH_Data_Input_Base, NORBEMEX_First_Protection_Mobile_Venitien
    {
        /// <summary>
        /// Backing fields for the property pairs below. Each field is shared by the matrix property
        /// and its _Serializable twin, so setting either one changes what the other returns.
        /// </summary>
        private double[,] m_Sw_Dir;
        private double[,] m_Sw_Dif;
        private double[,] m_Sw_Ref;
        private double[,] m_Tl_Dir;
        private double[] m_Tl_Dif;
        private double[,] m_Tl_Ref;
        private double[,] m_M_Rprot1_Auto;
        private double[,] m_M_Rprot1_Manu;
        private double[,] m_M_Horl_Jour;
        #region "Proti SV"
        public double[,] Sw_Dir { get { return m_Sw_Dir; } set { m_Sw_Dir = value; } } 
        /// <summary>
        /// The getter builds a new jagged copy on each read, so changing an element of the result
        /// does not reach m_Sw_Dir. The setter replaces the matrix with one sized to the input.
        /// </summary>
        public double[][] Sw_Dir_Serializable
        {
            get { return Convert2DtoJagged(m_Sw_Dir); }
            set { m_Sw_Dir = ConvertJaggedto2D(value); }
        }
        public double[,] Sw_Dif { get { return m_Sw_Dif; } set { m_Sw_Dif = value; } }
        public double[][] Sw_Dif_Serializable
        {
            get { return Convert2DtoJagged(m_Sw_Dif); }
            set { m_Sw_Dif = ConvertJaggedto2D(value); }
        }
        public double[,] Sw_Ref { get { return m_Sw_Ref; } set { m_Sw_Ref = value; } }
        public double[][] Sw_Ref_Serializable
        {
            get { return Convert2DtoJagged(m_Sw_Ref); }
            set { m_Sw_Ref = ConvertJaggedto2D(value); }
        }
        public double[,] Tl_Dir { get { return m_Tl_Dir; } set { m_Tl_Dir = value; } }
        public double[][] Tl_Dir_Serializable
        {
            get { return Convert2DtoJagged(m_Tl_Dir); }
            set { m_Tl_Dir = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// Tl_Dif is already one-dimensional, so it has no jagged twin. Its setter also accepts an
        /// array of any length, not just 13.
        /// </summary>
        public double[] Tl_Dif { get { return m_Tl_Dif; } set { m_Tl_Dif = value; } }
        public double[,] Tl_Ref { get { return m_Tl_Ref; } set { m_Tl_Ref = value; } }
        public double[][] Tl_Ref_Serializable
        {
            get { return Convert2DtoJagged(m_Tl_Ref); }
            set { m_Tl_Ref = ConvertJaggedto2D(value); }
        }
        public int Id_Protection { get; set; }
        public E_Type_GPM_SV Type_GPM_SV { get; set; }
        public double Alpha_sv { get; set; }
        public bool Is_Alpha_sv_Cor { get; set; }
        public double Vvent_Lim_Manu { get; set; }
        public double Eclim_Manu { get; set; }
        public double Vvent_Lim_Auto { get; set; }
        public double Eclim_Auto { get; set; }
        /// <summary>
        /// The auto and manual control matrices both start as 6x3. Their twins follow the same
        /// copy-on-read, replace-on-write rule as the transmission tables.
        /// </summary>
        public double[,] M_Rprot1_Auto { get { return m_M_Rprot1_Auto; } set { m_M_Rprot1_Auto = value; } }
        public double[][] M_Rprot1_Auto_Serializable
        {
            get { return Convert2DtoJagged(m_M_Rprot1_Auto); }
            set { m_M_Rprot1_Auto = ConvertJaggedto2D(value); }
        }
        public double[,] M_Rprot1_Manu { get { return m_M_Rprot1_Manu; } set { m_M_Rprot1_Manu = value; } }
        public double[][] M_Rprot1_Manu_Serializable
        {
            get { return Convert2DtoJagged(m_M_Rprot1_Manu); }
            set { m_M_Rprot1_Manu = ConvertJaggedto2D(value); }
        }
        public E_Type_Horl Type_Horl { get; set; }
        /// <summary>
        /// The hourly matrix starts as 2x3. Its jagged twin, M_Horl_Jour_Serializable, sits after
        /// the two temperature limits below.
        /// </summary>
        public double[,] M_Horl_Jour { get { return m_M_Horl_Jour; } set { m_M_Horl_Jour = value; } }
        public double Temp_Op_Limh { get; set; }
        public double Temp_Op_Limb { get; set; }
        public double[][] M_Horl_Jour_Serializable
        {
            get { return Convert2DtoJagged(m_M_Horl_Jour); }
            set { m_M_Horl_Jour = ConvertJaggedto2D(value); }
        }

        #endregion

        /// <summary>
        /// Every table has 13 rows. Sw_Dir has 18 columns, Tl_Dir 12, Sw_Dif and Sw_Ref 3, Tl_Ref
        /// 2, and Tl_Dif is a plain 13-entry array. Allocating them all keeps the _Serializable
        /// getters from hitting a null matrix on a fresh object.
        /// </summary>
        public COMETH_Data_Protection_Mobile_Venitien()
        {
            m_Sw_Dir = new double[13, 18];
            m_Sw_Dif = new double[13, 3];
            m_Sw_Ref = new double[13, 3];
            m_Tl_Dir = new double[13, 12];
            m_Tl_Dif = new double[13];
            m_Tl_Ref = new double[13, 2];

            m_M_Rprot1_Auto = new double[6, 3];
            m_M_Rprot1_Manu = new double[6, 3];
            m_M_Horl_Jour = new double[2, 3];
        }

        /// <summary>
        /// Same row-by-row copy as in the other mobile-protection class. A 13x18 Sw_Dir becomes 13
        /// separate arrays of 18, and a null matrix throws at GetLength.
        /// </summary>
        public T[][] Convert2DtoJagged<T>(T[,] array2D)
        {
            int rows = array2D.GetLength(0);
            int cols = array2D.GetLength(1);
            T[][] jagged = new T[rows][];
            for (int i = 0; i < rows; i++)
            {
                jagged[i] = new T[cols];
                for (int j = 0; j < cols; j++)
                {
                    jagged[i][j] = array2D[i, j];
                }
            }
            return jagged;
        }

        /// <summary>
        /// Width comes from jagged[0]. An empty outer array or a row shorter than the first throws,
        /// and extra elements in longer rows are dropped.
        /// </summary>
        public T[,] ConvertJaggedto2D<T>(T[][] jagged)
        {
            int rows = jagged.Length;
            int cols = jagged[0].Length;
            T[,] array2D = new T[rows, cols];
            for (int i = 0; i < rows; i++)
            {
                for (int j = 0; j < cols; j++)
                {
                    array2D[i, j] = jagged[i][j];
                }
            }
            return array2D;
        }

    }
}
