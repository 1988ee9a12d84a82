// Brought from 046_RE2020 (Core/COMETH_Data_Gestion_Ouverture.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Gestion_Ouverture;

namespace COMETH
{
    public class COMETH_Data_Gestion_Ouverture : COMETH_Data_Input_Base, NORBEMEX_Gestion_Ouverture
    {

        /// <summary>
        /// Mode_Gestion holds three entries and each double matrix is two rows by three columns;
        /// the constructor sets these sizes, and no setter checks that a replacement keeps them.
        /// </summary>
        private RT_Type_Gestion_Ouverture_Baie[] m_Mode_Gestion;
        private double[,] m_Delta_Theta_op_1;
        private double[,] m_Delta_Theta_op_2;
        private double[,] m_Theta_op_base;
        private double[,] m_Theta_ei_Seuil_Bas;
        private double[,] m_Theta_ei_Seuil_Haut;
        private double[,] m_Delta_Theta;

        /// <summary>
        /// Each instance gets its own zeroed arrays, so two objects share storage only if a setter
        /// hands the same array to both.
        /// </summary>
        public COMETH_Data_Gestion_Ouverture()
        {
            m_Mode_Gestion = new RT_Type_Gestion_Ouverture_Baie[3];
            m_Delta_Theta_op_1 = new double[2, 3];
            m_Delta_Theta_op_2 = new double[2, 3];
            m_Delta_Theta = new double[2, 3];
            m_Theta_ei_Seuil_Bas = new double[2, 3];
            m_Theta_ei_Seuil_Haut = new double[2, 3];
            m_Theta_op_base = new double[2, 3];
        }

        public RT_Type_Gestion_Ouverture_Baie[] Mode_Gestion
        {
            get { return m_Mode_Gestion; }
            set { m_Mode_Gestion = value; }
        }

        public double Pderog_Ouv { get; set; }

        public double[,] Delta_Theta_op_1 
        {  
            get { return m_Delta_Theta_op_1; }
            set { m_Delta_Theta_op_1 = value; }
        }

        /// <summary>
        /// Each _Serializable property mirrors the 2D property above it as an array of arrays. The
        /// getter builds a fresh copy on every call, so editing an element of the returned jagged
        /// array leaves the stored matrix unchanged; changed rows must be written back through the
        /// setter, which rebuilds the matrix.
        /// </summary>
        public double[][] Delta_Theta_op_1_Serializable
        {
            get { return Convert2DtoJagged(m_Delta_Theta_op_1); }
            set { m_Delta_Theta_op_1 = ConvertJaggedto2D(value); }
        }
        public double[,] Delta_Theta_op_2
        {
            get { return m_Delta_Theta_op_2; }
            set { m_Delta_Theta_op_2 = value; }
        }
        public double[][] Delta_Theta_op_2_Serializable
        {
            get { return Convert2DtoJagged(m_Delta_Theta_op_2); }
            set { m_Delta_Theta_op_2 = ConvertJaggedto2D(value); }
        }
        public double[,] Theta_op_base
        {
            get { return m_Theta_op_base; }
            set { m_Theta_op_base = value; }
        }
        public double[][] Theta_op_base_Serializable
        {
            get { return Convert2DtoJagged(m_Theta_op_base); }
            set { m_Theta_op_base = ConvertJaggedto2D(value); }
        }
        public double[,] Theta_ei_Seuil_Bas 
        {
            get { return m_Theta_ei_Seuil_Bas; }
            set { m_Theta_ei_Seuil_Bas = value; }
        }
        public double[][] Theta_ei_Seuil_Bas_Serializable
        {
            get { return Convert2DtoJagged(m_Theta_ei_Seuil_Bas); }
            set { m_Theta_ei_Seuil_Bas = ConvertJaggedto2D(value); }
        }
        public double[,] Theta_ei_Seuil_Haut
        {
            get { return m_Theta_ei_Seuil_Haut; }
            set { m_Theta_ei_Seuil_Haut = value; }
        }
        public double[][] Theta_ei_Seuil_Haut_Serializable
        {
            get { return Convert2DtoJagged(m_Theta_ei_Seuil_Haut); }
            set { m_Theta_ei_Seuil_Haut = ConvertJaggedto2D(value); }
        }
        public double[,] Delta_Theta 
        {
            get { return m_Delta_Theta; }
            set { m_Delta_Theta = value; }
        }
        public double[][] Delta_Theta_Serializable
        {
            get { return Convert2DtoJagged(m_Delta_Theta); }
            set { m_Delta_Theta = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// P_auto_nonderog is not allocated by the constructor and stays null until assigned.
        /// </summary>
        public double[] P_auto_nonderog { get; set; }


        /// <summary>
        /// Copies a rectangular array into rows, taking the row count from dimension 0 and the
        /// column count from dimension 1. A 2 by 3 matrix gives two arrays of three, and element
        /// [1,2] lands at jagged[1][2]. A null argument throws at the first GetLength call.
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
        /// Reverse conversion. The column count is read from the first row only, so the input needs
        /// at least one row, and every row needs at least that many elements: a shorter row throws
        /// IndexOutOfRangeException, and extra elements in a longer row are dropped. For rows
        /// {1,2,3} and {4,5,6} the result is a 2 by 3 matrix whose [1,0] is 4.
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
