// Brought from 046_RE2020 (Core/COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste.
    /// 
    /// </summary>
    public class COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste : COMETH_Data_Generateur_Thermodynamique_MonoPoste
    {
        #region debut
        /// <summary>
        /// La matrice Puissance Absorbee contient les valeurs des puissances absorbées dans 
        /// les conditions d'essais certifiés, la variation de la température de l'air
        /// extérieur en entrée d'unité extérieure ou en entrée d'air des compresseurs et
        /// la variation de la température en sortie de l'unité intérieure ou de l'eau en
        /// aval du condenseur fonctionnant en mode thermodynamique chauffage.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les puissances électriques absorbées par le générateur
        /// dans les conditions d'essais certifiés, les valeurs étant exprimées en Watt.
        /// Pour les moteurs gaz, les valeurs affichées sont les puissances utiles du moteur.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Absorbee_Pleine_Charge;
        /// <summary>
        /// La matrice Performances contient les valeurs des performances dans les conditions
        /// d'essais certifiés, la variation de la température de l'air extérieur en entrée 
        /// d'unité extérieure ou en entrée d'air des compresseurs et la variation de la
        /// température en sortie de l'unité intérieure ou de l'eau en aval du condenseur
        /// fonctionnant en mode thermodynamique chauffage dans les conditions d'essais
        /// certifiés.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les performances du générateur dans les conditions d'essais certifiés.
        /// Pour les moteurs gaz, les valeurs affichées sont les rendements du moteur.
        /// </summary>
        protected double[,] m_Matrice_Performances;
        /// <summary>
        /// La matrice Puissance Auxi Pleine Charge contient les valeurs des puissances absorbées
        /// par les auxiliaires de fonctionnement du générateur dans les conditions d'essais certifiés,
        /// la variation de la température de l'air extérieur en entrée d'unité extérieure ou en entrée
        /// d'air des compresseurs et la variation de la température en sortie de l'unité intérieure ou
        /// de l'eau en aval du condenseur fonctionnant en mode thermodynamique chauffage dans les
        /// conditions d'essais certifiés.
        /// 
        /// La première ligne de la matrice contient les températures d'air extérieures.
        /// La première colonne contient les températures de l’eau en sortie d'unité
        /// intérieure ou en aval de l'échangeur à eau du condenseur. Cette matrice
        /// contient les puissances électriques absorbées par les auxiliaires du générateur
        /// dans les conditions d'essais certifiés, les valeurs étant exprimées en Watt.
        /// </summary>
        protected double[,] m_Matrice_Puissance_Auxi_Pleine_Charge;

        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Puissance_Absorbee_Pleine_Charge
        {
            // This hands out the stored array itself, not a copy, so a cell changed through it
            // shows up in the serializable view on its next read.
            get { return m_Matrice_Puissance_Absorbee_Pleine_Charge; }
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Puissance_Absorbee_Pleine_Charge_Serializable
        {
            // The jagged view is rebuilt on every get, so editing the returned rows leaves the
            // stored matrix unchanged. Assign the whole array back through the setter instead.
            // Reading requires the matrix to be set, because Convert2DtoJagged calls GetLength on
            // it and a null matrix throws.
            get { return Convert2DtoJagged(this.m_Matrice_Puissance_Absorbee_Pleine_Charge); }
            // The setter always stores a new rectangular array, never the jagged one it was given.
            // Its width comes from the first row, as set out in ConvertJaggedto2D.
            set { m_Matrice_Puissance_Absorbee_Pleine_Charge = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Performances
        {
            get { return m_Matrice_Performances; }
            set { m_Matrice_Performances = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Performances_Serializable
        {
            // The same rules as the absorbed power view apply: a fresh copy on each get, and a
            // non-null matrix is required before reading.
            get { return Convert2DtoJagged(this.m_Matrice_Performances); }
            set { m_Matrice_Performances = ConvertJaggedto2D(value); }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[,] Matrice_Puissance_Auxi_Pleine_Charge
        {
            get { return m_Matrice_Puissance_Auxi_Pleine_Charge; }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = value; }
        }
        /// <summary>
        /// GetSet_Matrice_Puissance_Absorbee
        /// </summary>
        public double[][] Matrice_Puissance_Auxi_Pleine_Charge_Serializable
        {
            // The same rules apply: a fresh copy on each get, a non-null matrix before reading,
            // and the width taken from the first row on set.
            get { return Convert2DtoJagged(this.m_Matrice_Puissance_Auxi_Pleine_Charge); }
            set { m_Matrice_Puissance_Auxi_Pleine_Charge = ConvertJaggedto2D(value); }
        }

        /// <summary>
        /// Limite de fonctionnement en température
        /// </summary>
        public E_Type_Lim_T Type_Lim_T { get; set; }

        /// <summary>
        /// Le choix MARCHE_ARRÊT autorise la marche du générateur au-dessous de la puissance minimum du
        /// générateur.
        /// Le choix MODULANT autorise la modulation de la puissance du générateur jusqu'à 0 Watt.
        /// Le choîx CASCADE "MARCHE_ARRÊT" indique que pour atteindre une puissance en-dessous de la
        /// puissance minimale seul le cascadage des générateurs est autorisé
        /// Le choix CASCADE "MODULANT" indique que pour atteindre une puissance en-dessous de la
        /// puissance minimale seul le cascadage des générateurs comme moyen de modulation est autorisé
        /// </summary>
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur { get; set; }


        /// <summary>
        /// Puissance minimale fournie par le générateur pour le fonctionnement en continu s'il est en
        /// marche arrêt à puissance maximale ou puissance minimale continue s'il est modulant, expri-
        /// mée en % de la puissance maximale (si Pn mini utile perf directe non disponible)
        /// </summary>
        public double LRcontmin { get; set; }

        /// <summary>
        /// puissance minimale fournie par le générateur pour le fonctionnement en continu s'il est en
        /// marche arrêt à puissance maximale ou puissance minimale continue s'il est modulant, exprimée
        /// en % de la puissance maximale (Si Pn mini utile perf directe disponible)
        /// </summary>
        public double CCP_LRcontmin { get; set; }


        /// <summary>
        /// Coefficient de correction du débit d'eau
        /// </summary>
        public double Deq { get; set; }

        /// <summary>
        /// Puissance électrique absorbée par auxiliaires en dehors période de chauffage
        /// </summary>
        public double Paux0 { get; set; }

        /// <summary>
        /// rendement de combustion
        /// </summary>
        public double Rdt_Comp { get; set; }


        /// <summary>
        /// Pertes à l'arrêt %(Temp moyenne de l'eau 40°C/Temp local 20°C)
        /// </summary>
        public double Pertes_40deg { get; set; }


        /// <summary>
        /// Puissance nominale absorbée
        /// </summary>
        public double Pabs_Nom { get; set; }


        /// <summary>
        /// Débit d'eau de l'installation nominal
        /// </summary>
        public double Dfou0 { get; set; }

        /// <summary>
        /// Indique si l'appareil est équipé d'un échangeur eau-fumées.
        /// ( Par defaut N)
        /// </summary>
        public bool EchangeurEauFumees { get; set; }
        #endregion

        #region Utils

        /// <summary>
        /// Convertit un tableau 2D en tableau jagged.
        /// </summary>
        public T[][] Convert2DtoJagged<T>(T[,] array2D)
        {
            // Row 0 holds the outside air temperatures and column 0 the water temperatures. They
            // are copied like any other cell, so the headers stay at index 0 in both shapes.
            // Example: a 3x4 matrix gives 3 rows of length 4, and jagged[1][2] equals array2D[1,
            // 2].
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
        /// Convertit un tableau jagged en tableau 2D.
        /// </summary>
        public T[,] ConvertJaggedto2D<T>(T[][] jagged)
        {
            // Preconditions: jagged is not null and has at least one row. With zero rows,
            // jagged[0] throws an IndexOutOfRangeException.
            int rows = jagged.Length;
            // The column count is taken from the first row only. A later row shorter than that
            // throws an IndexOutOfRangeException, and a longer row loses its extra values.
            // Example: rows of lengths 4 and 5 give a 2x4 array without the fifth value.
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
        #endregion
    }
}
