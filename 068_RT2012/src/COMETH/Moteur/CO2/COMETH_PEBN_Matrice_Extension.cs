// Brought from 046_RE2020 (Core/Engine/COMETH_PEBN_Matrice_Extension.cs): the matrix helpers the post-processing
// (PostPro_PEBN_Batiment, PostPro_RT_Calcul_Generateur) calls. The coefficient tables are written for RT2012's energy
// carriers (E_PEBN_EnergieCO2 of RT2012.Extensions), each taking the coefficients of the RE2020 carrier of the same
// energy: Reseau_de_chaleur = region_RCU_prim (2.58, all non-renewable), the six wood carriers = outil_BIOMASSE
// (renewable, except the per-service non-renewable share 1 - rate), gas, oil, coal and electricity = 1, non-renewable.
using System;
using RT2012.Extensions;
using RT2012.Extensions.Interfaces_Extension.Enums;

namespace COMETH.Moteur.CO2
{
    /// <summary>
    /// Extension methode de la classe Cometh_Matrice
    /// </summary>
    static internal class COMETH_PEBN_Matrice_Extension
    {
        #region AbstractMethode
        /// <summary>
        /// Adds the second matrix times aShonRT, for example a cell of 2.0 with aShonRT 50 adds 100.
        /// Paired with DiviseParShonRT, this gives a surface-weighted average. Sizes come from the
        /// first matrix, and NaN cells are carried over, not skipped.
        /// </summary>
        internal static void sommeAvecMatriceParShonRT(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice2, double aShonRT)
        {
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] += aCOMETH_PEBN_Matrice2.Matrice[l_t, u_t] * aShonRT;
                }
            }
        }

        /// <summary>
        /// An aShonRT of 0 turns every cell into infinity or NaN.
        /// </summary>
        internal static void DiviseParShonRT(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, double aShonRT)
        {
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] = aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] / aShonRT;
                }
            }
        }

        /// <summary>
        /// Sizes come from the first matrix, so the second must be at least as large in both
        /// dimensions.
        /// </summary>
        internal static void sommeAvecMatrice(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice2)
        {
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] += aCOMETH_PEBN_Matrice2.Matrice[l_t, u_t];
                }
            }
        }

        /// <summary>
        /// Retourne le tableau de Matrice des Coefs CEP_NR par service selon le taux d'ENR
        /// </summary>
        /// <param name="aRatENR_rdch">double taux d'ENR</param>
        /// <param name="aRatENR_rdfr">double taux d'ENR</param>
        /// <param name="aRatENR_rdecs">double taux d'ENR</param>
        /// <returns></returns>
        internal static double[,] getCoefEnergiePrimaireNonRenouvelable(double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // The clone keeps per-call rates out of the shared static table. The heating, cooling and
            // DHW rows get 1 - rate in every wood column; other rows keep wood at 0.
            double[,] WS = (double[,])CoefEnergiePrimaireNonRenouvelables.Clone();
            foreach (E_PEBN_EnergieCO2 lBois in EnergiesBois)
            {
                WS[(int)RT_TypesPosteConsommation.Chauffage, (int)lBois] = 1 - aRatENR_rdch;
                WS[(int)RT_TypesPosteConsommation.Refroidissement, (int)lBois] = 1 - aRatENR_rdfr;
                WS[(int)RT_TypesPosteConsommation.ECS, (int)lBois] = 1 - aRatENR_rdecs;
            }
            return WS;
        }

        /// <summary>
        /// Retourne le tableau des Matrice des Coefs EnergiePrimaire 
        /// </summary>
        /// <returns></returns>
        internal static double[,] getCoefEnergiePrimaire()
        {
            return CoefEnergiePrimaire;
        }

        /// <summary>
        /// Retourne en un seul double le total des produits terme à terme de 2 matrices en énergie primaire non renouvelable
        /// </summary>
        internal static double getSommeMatriceEnEnergiePrimaireNonRenouvelables(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            double[,] lCepNr = getCoefEnergiePrimaireNonRenouvelable(aRatENR_rdch, aRatENR_rdfr, aRatENR_rdecs);

            double ret = 0.0;
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    ret += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[l_t, u_t])
                    ? 0.0 : (aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] * lCepNr[l_t, u_t]);
                }
            }
            return ret;
        }

        /// <summary>
        /// Retourne la valeur d'énergie primaire renouvelable sur une matrice
        /// </summary>
        internal static double getSommeMatriceEnEnergiePrimaireRenouvelables(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // Renewable share is the total coefficient minus the non-renewable one.
            double[,] lCepNr = getCoefEnergiePrimaireNonRenouvelable(aRatENR_rdch, aRatENR_rdfr, aRatENR_rdecs);
            double[,] lCep = getCoefEnergiePrimaire();

            double ret = 0.0;
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    ret += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[l_t, u_t])
                    ? 0.0 : (aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] * (lCep[l_t, u_t] - lCepNr[l_t, u_t]));
                }
            }
            return ret;
        }

        #endregion

        #region Fields

        /// <summary>
        /// Les énergies bois (biomasse)
        /// </summary>
        private static readonly E_PEBN_EnergieCO2[] EnergiesBois = {
            E_PEBN_EnergieCO2.Bois_granules, E_PEBN_EnergieCO2.Bois_buches, E_PEBN_EnergieCO2.Bois_plaquettes,
            E_PEBN_EnergieCO2.Bois_granules_poel, E_PEBN_EnergieCO2.Bois_buches_poel, E_PEBN_EnergieCO2.Bois_plaquettes_poel };

        /// <summary>
        /// Coef de passage d'une unité d'usage en unité d'énergie non renouvelables
        /// </summary>
        private static readonly double[,] CoefEnergiePrimaireNonRenouvelables;

        /// <summary>
        /// Coef de passage d'une unité d'usage en unité d'énergie
        /// </summary>
        private static readonly double[,] CoefEnergiePrimaire;

        /// <summary>
        /// Constructeur de la classe
        /// </summary>
        static COMETH_PEBN_Matrice_Extension()
        {
            // init des variables statiques.
            CoefEnergiePrimaireNonRenouvelables = new double[System.Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length, System.Enum.GetValues(typeof(E_PEBN_EnergieCO2)).Length];
            CoefEnergiePrimaire = (double[,])CoefEnergiePrimaireNonRenouvelables.Clone();

            for (int i = 0; i < CoefEnergiePrimaireNonRenouvelables.GetLength(0); i++)
            {
                for (int j = 0; j < CoefEnergiePrimaireNonRenouvelables.GetLength(1); j++)
                {
                    // Every coefficient of both tables starts at 1.
                    CoefEnergiePrimaireNonRenouvelables[i, j] = COMETH_PEBN_Matrice.getCoefEPAutoconsomme();
                    CoefEnergiePrimaire[i, j] = COMETH_PEBN_Matrice.getCoefEPAutoconsomme();
                }

                // Réseau de chaleur (RE2020 region_RCU_prim): 2.58, with no renewable part.
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.Reseau_de_chaleur] = 2.58;
                CoefEnergiePrimaire[i, (int)E_PEBN_EnergieCO2.Reseau_de_chaleur] = 2.58;

                // Bois (RE2020 outil_BIOMASSE): renewable; heating, cooling and DHW rows are set per call
                // by getCoefEnergiePrimaireNonRenouvelable.
                foreach (E_PEBN_EnergieCO2 lBois in EnergiesBois)
                    CoefEnergiePrimaireNonRenouvelables[i, (int)lBois] = 0.0;
            }
        }

        #endregion
    }
}
