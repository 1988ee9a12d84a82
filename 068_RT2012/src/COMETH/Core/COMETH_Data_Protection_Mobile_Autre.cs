// Brought from 046_RE2020 (Core/COMETH_Data_Protection_Mobile_Autre.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Protection_Solaire;
using COMETH.Extensions.Enums.Bat;

namespace COMETH
{
    /// <summary>
    /// Input record for a mobile protection with its own control matrices. Each two-dimensional
    /// matrix has a _Serializable twin that reads back as a fresh jagged copy and, when written,
    /// replaces the matrix whole.
    /// </summary>
    public class COMETH_Data_Protection_Mobile_Autre : COMETH_Data_Input_Base, NORBEMEX_First_Protection_Mobile_Autre
    {

        /// <summary>
        /// Backing matrix shared by M_Rprot1_Auto and M_Rprot1_Serializable. The constructor makes
        /// it 6x6 and zero-filled, but either setter can swap in any shape.
        /// </summary>
        private double[,] m_M_Rprot1_Auto;
        private double[,] m_M_Rprot1_Man_Occ;
        private double[,] m_M_Rprot1_Man_Inocc;
        private double[,] m_M_Horl_Jour;
        public double Sw1 { get; set; }
        public double Sw2 { get; set; }
        public double Sw3 { get; set; }
        public double Tli { get; set; }
        public double Tlid { get; set; }
        public int Id_Protection { get; set; }
        public E_Type_PM Type_PM { get; set; }
        public E_Type_GPM_SE_V Type_GPM_SE_V { get; set; }
        public double Vvent_Lim_Auto { get; set; }
        public double[,] M_Rprot1_Auto
        {
            get { return m_M_Rprot1_Auto; }
            set { m_M_Rprot1_Auto = value; }
        }
        /// <summary>
        /// Editing a row of the returned jagged array leaves the matrix unchanged, because the
        /// getter builds a new copy on every read. Assign the whole property to change the data.
        /// </summary>
        public double[][] M_Rprot1_Serializable
        {
            get { return Convert2DtoJagged(m_M_Rprot1_Auto); }
            // The new matrix takes its size from the incoming jagged array, so the 6x6 shape set
            // by the constructor is not kept.
            set { m_M_Rprot1_Auto = ConvertJaggedto2D(value); }
        }
        public double Eclim_Auto { get; set; }
        public double Temp_Op_Limh { get; set; }
        public double Temp_Op_Limb { get; set; }
        public double[,] M_Rprot1_Man_Occ {
            get { return m_M_Rprot1_Man_Occ; }
            set { m_M_Rprot1_Man_Occ = value; }
        }
        public double[][] M_Rprot1_Man_Occ_Serializable
        {
            get { return Convert2DtoJagged(m_M_Rprot1_Man_Occ); }
            set { m_M_Rprot1_Man_Occ = ConvertJaggedto2D(value); }
        }
        public double[,] M_Rprot1_Man_Inocc {
            get { return m_M_Rprot1_Man_Inocc; }
            set { m_M_Rprot1_Man_Inocc = value; }
        }
        public double[][] M_Rprot1_Man_Inocc_Serializable
        {
            get { return Convert2DtoJagged(m_M_Rprot1_Man_Inocc); }
            set { m_M_Rprot1_Man_Inocc = ConvertJaggedto2D(value); }
        }

        /// <summary>
        /// Detec_Pres, Type_Horl and the two manual limits are plain auto-properties. They start at
        /// false, the enum's zero value and 0.0 until they are set.
        /// </summary>
        public bool Detec_Pres { get; set; }
        public E_Type_Horl Type_Horl { get; set; }
        public double[,] M_Horl_Jour
        {
            get { return m_M_Horl_Jour; }
            set { m_M_Horl_Jour = value; }
        }

        public double[][] M_Horl_Jour_Serializable
        {
            get { return Convert2DtoJagged(m_M_Horl_Jour); }
            set { m_M_Horl_Jour = ConvertJaggedto2D(value); }
        }

        public double Temp_Op_Lim_Manu { get; set; }
        public double Vvent_Lim_Manu { get; set; }

        /// <summary>
        /// Sizes the four matrices as zero-filled defaults: 6x6, 16x4, 8x3 and 2x3. Without this,
        /// reading any _Serializable property on a new object would call GetLength on null and
        /// throw.
        /// </summary>
        public COMETH_Data_Protection_Mobile_Autre()
        {
            m_M_Rprot1_Auto = new double[6, 6];
            m_M_Rprot1_Man_Occ = new double[16, 4];
            m_M_Rprot1_Man_Inocc = new double[8, 3];
            m_M_Horl_Jour = new double[2, 3];
        }

        /// <summary>
        /// Copies the matrix row by row into new arrays. For example, a 2x3 matrix
        /// [[1,2,3],[4,5,6]] becomes two separate length-3 arrays. A null argument throws at
        /// GetLength.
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
        /// Takes the column count from the first row only. An empty outer array throws at
        /// jagged[0], and a shorter later row throws IndexOutOfRangeException. Longer rows are cut
        /// short, so [[1,2],[3,4,5]] becomes the 2x2 matrix [[1,2],[3,4]].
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
