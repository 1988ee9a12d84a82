// Brought from 046_RE2020 (Core/Engine/COMETH_PEBN_Matrice.cs): the only copy of COMETH_PEBN_Matrice in the tree.
using System;
using System.Xml.Serialization;
using RentaRo;
using RT2012.Extensions.Interfaces_Extension.Enums;
using RT2012.Extensions;

namespace COMETH.Moteur.CO2
{
    /// <summary>
    /// Modèle de matrice à deux entrées référencant 
    /// les besoins (en kWh ramené à la surface de référence) 
    /// demandés à chaque système (chauffage,rafrachissement,eau chaude sanitaire, bâtiment, ascenseur etc .) 
    /// pour chaque type d'énergie distribué à chaque système (électricité, gaz, bois, hydraulique...). un bouclage lisible
    /// </summary>
    public class COMETH_PEBN_Matrice
    {
        #region Fields and properties definition

        /// <summary>
        /// Coefficient d'énergie primaire présent en colonne (1 si l'unité d'usage= unité d'énergie)
        /// </summary>
        private const double CoefEPAutoconso = 1;

        /// <summary>
        /// Coef de passage d'une unité d'usage en unité d'énergie
        /// </summary>
        public static readonly double[] CoefEnergiePrimaire = new double[System.Enum.GetValues(typeof(E_PEBN_EnergieCO2)).Length];


        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        static COMETH_PEBN_Matrice()
        {
            // init des variables statiques.
            for (int i = 0; i < CoefEnergiePrimaire.Length; i++)
            {
                // Every energy defaults to CoefEPAutoconso, which is 1. Only region_RCU_prim is
                // overridden, with 2.58.
                CoefEnergiePrimaire[i] = CoefEPAutoconso;
            }

            // valeurs indicatives pour les réseaux français et Corse. 
            CoefEnergiePrimaire[(int)E_PEBN_EnergieCO2.Reseau_de_chaleur] = 2.58;
        }

        /// <summary>
        /// Methode de calcul de la matrice unintaire utilisé dans les ppdres. 
        /// </summary>
        public COMETH_PEBN_Matrice()
        {
            // One row per RT_TypesPosteConsommation value and one column per E_PEBN_EnergieCO2
            // value. Cells are addressed by the enum's int value, so both enums must run from 0
            // without gaps.
            Matrice = new double[System.Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length, System.Enum.GetValues(typeof(E_PEBN_EnergieCO2)).Length];
        }

        /// <summary>
        /// getter et setter de la matrice
        /// </summary>
        public double[,] Matrice { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Fonction permettant obtenir le coefficient en énergie primaire d'une énergie particulière
        /// </summary>
        /// <param name="aEnergie">L'énergie recherchée</param>
        /// <returns>double</returns>
        internal static double getCoefEnergiePrimaire(E_PEBN_EnergieCO2 aEnergie)
        {
            // Indexed by the enum's int value. A value outside the enum throws
            // IndexOutOfRangeException.
            return CoefEnergiePrimaire[(int)aEnergie];
        }

        /// <summary>
        /// Retourna la valeur du coef d'EP pour l'autoconso
        /// </summary>
        /// <returns></returns>
        internal static double getCoefEPAutoconsomme()
        {
            return CoefEPAutoconso;
        }

        /// <summary>
        /// Retourne la valeur de la matrice pour le service et l'energie recherché
        /// </summary>
        /// <param name="aRT_TypesPosteConsommation"> Service entilm </param>
        /// <param name="aE_PEBN_EnergieCO2">Energie entile</param>
        /// <returns></returns>
        internal double getMatrice(RT_TypesPosteConsommation aRT_TypesPosteConsommation, E_PEBN_EnergieCO2 aE_PEBN_EnergieCO2)
        {
            // Same rule: service selects the row, energy selects the column, both by int value.
            return this.Matrice[((int)aRT_TypesPosteConsommation), ((int)aE_PEBN_EnergieCO2)];
        }
        #endregion

    }
}
