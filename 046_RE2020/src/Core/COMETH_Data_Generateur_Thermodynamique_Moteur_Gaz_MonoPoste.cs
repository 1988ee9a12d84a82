/*
 * Moteur_Gaz MonoPoste generator data holding three double matrices and a set of scalar settings.
 * XmlSerializer cannot handle rectangular [,] arrays. Each matrix therefore has an [XmlIgnore]
 * two-dimensional property for code, plus a jagged property that is serialized under the matrix's
 * own element name. The jagged getter calls Convert2DtoJagged and the setter calls
 * ConvertJaggedto2D; both pass null through.
 */
using RE2020.Core.Engine;
using System;
using System.Xml.Serialization;

namespace RE2020.Core
{
    class COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste :
      COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        #region Accesseurs
        /// <summary>
        /// Protected so subclasses can read it directly; null until a setter assigns it, and both
        /// of its properties then return null.
        /// </summary>
        protected Double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;

        [XmlIgnore]
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = value; }
        }

        /// <summary>
        /// Each read builds a fresh jagged copy, so editing an element of the returned array leaves
        /// the stored matrix unchanged; assign the whole property to change it.
        /// </summary>
        [XmlElement(ElementName = "Matrice_Puissance_Absorbee_Pleine_Charge")]
        public double[][] Matrice_Puissance_Absorbee_Pleine_Charge_Serializable
        {
            get { return Convert2DtoJagged(m_Matrice_Puissance_Absorbee_Pleine_Charge); }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = ConvertJaggedto2D(value); }
        }

        protected double[,] m_Matrice_Performances;
        
        [XmlIgnore]
        public double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
            set { m_Matrice_Performances = value; }
        }

        [XmlElement(ElementName = "Matrice_Performances")]
        public double[][] Matrice_Performances_Serializable
        {
            get { return Convert2DtoJagged(m_Matrice_Performances); }
            set { m_Matrice_Performances = ConvertJaggedto2D(value); }
        }

        protected Double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;

        [XmlIgnore]
        public double[,] Matrice_Puissance_Auxi_Pleine_Charge
        {
            get { return m_Matrice_Puissance_Auxi_Pleine_Charge; }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = value; }
        }

        [XmlElement(ElementName = "Matrice_Puissance_Auxi_Pleine_Charge")]
        public double[][] Matrice_Puissance_Auxi_Pleine_Charge_Serializable
        {
            get { return Convert2DtoJagged(m_Matrice_Puissance_Auxi_Pleine_Charge); }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = ConvertJaggedto2D(value); }
        }

        /// <summary>
        /// COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement compares this with
        /// default(E_Type_Lim_T) to decide whether Theta_min_av_IGen reports a value.
        /// </summary>
        public E_Type_Lim_T Type_Lim_T { get; set; }

        public E_Fonctionnement_Moteur Fonct_Moteur { get; set; }

        public double LRcontmin { get; set; }

        public double CCP_LRcontmin { get; set; }

        public double Deq { get; set; }

        public double Dfou0 { get; set; }

        public double Paux0 { get; set; }

        public double Paux_uint { get; set; }

        public double Pabs_Nom { get; set; }


        #endregion
        public COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste() :
  base()
        {
          
        }

        /// <summary>
        /// Row count comes from dimension 0 and column count from dimension 1, and each row gets
        /// its own array: a 2 by 3 matrix becomes two arrays of 3 values, with jagged[1][2] equal
        /// to array2D[1, 2].
        /// </summary>
        public T[][] Convert2DtoJagged<T>(T[,] array2D)
        {
            if (array2D == null)
                return null;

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

        public T[,] ConvertJaggedto2D<T>(T[][] jagged)
        {
            if (jagged == null)
                return null;

            int rows = jagged.Length;
            // The first row's length sets the column count for every row. A longer later row loses
            // its extra values, and a shorter one makes the indexer throw
            // IndexOutOfRangeException. An empty outer array gives a 0 by 0 matrix.
            int cols = rows > 0 ? jagged[0].Length : 0;

            T[,] array2D = new T[rows, cols];

            for (int i = 0; i < rows; i++)
            {
                for ( int j = 0; j < cols; j++)
                {
                    array2D[i, j] = jagged[i][j];
                }
            }

            return array2D;
        }
    }
}
