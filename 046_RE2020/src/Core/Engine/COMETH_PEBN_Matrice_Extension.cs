using System;
using RE2020.Enums;

namespace RE2020.Core.Engine
{
    /// <summary>
    /// Extension methode de la classe Cometh_Matrice
    /// </summary>
    static internal class COMETH_PEBN_Matrice_Extension
    {
        #region AbstractMethode
        /// <summary>
        /// Adds the second matrix times aSREF, for example a cell of 2.0 with aSREF 50 adds 100.
        /// Paired with DiviseParSREF, this gives a surface-weighted average. Sizes come from the
        /// first matrix, and NaN cells are carried over, not skipped.
        /// </summary>
        internal static void sommeAvecMatriceParSREF(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice2,double aSREF)
        {
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t <aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] += aCOMETH_PEBN_Matrice2.Matrice[l_t, u_t]*aSREF;
                }
            }
        }

        /// <summary>
        /// An aSREF of 0 turns every cell into infinity or NaN.
        /// </summary>
        internal static void DiviseParSREF(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, double aSREF)
        {

            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] = aCOMETH_PEBN_Matrice.Matrice[l_t, u_t]/ aSREF;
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
        /// Méthode qui sur une matrice ramenant les besoins à une unité d'énergie (ca présuppose le mapping du bouclage)
        /// </summary>
        /// <param name="aCOMETH_PEBN_Matrice"></param>
        /// <param name="aNRJ"></param>
        /// <returns></returns>
        internal static double getSommeParEnergie(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, E_PEBN_EnergieCO2 aNRJ)
        {
            // For Electricite every service row counts. For any other energy only Chauffage,
            // Refroidissement and ECS count. NaN cells count as 0.
            double ValRetour = 0.0;

            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                if((aNRJ== E_PEBN_EnergieCO2.Electricite) || l_t==(int)RT_TypesPosteConsommation.Chauffage || l_t == (int)RT_TypesPosteConsommation.Refroidissement || l_t == (int)RT_TypesPosteConsommation.ECS)
                {
                    ValRetour += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[l_t, (int)aNRJ])
                             ? 0.0 : aCOMETH_PEBN_Matrice.Matrice[l_t, (int)aNRJ];
                }
 
            }

            return ValRetour;
        }

        /// <summary>
        /// Méthode qui sur une matrice ramenant les besoins à une unité d'énergie (ca présuppose le mapping du bouclage).
        /// Somme par service le besoin en unité d'energie 
        /// </summary>
        /// <param name="aCOMETH_PEBN_Matrice"></param>
        /// <param name="aService"></param>
        /// <returns></returns>
        internal static double getSommeParService(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, RT_TypesPosteConsommation aService)
        {
            double ValRetour = 0.0;

            // Sums one service row over all energies, counting NaN as 0.
            for (int iEnergie = 0; iEnergie < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); iEnergie++)
            {
                    ValRetour += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[((int)aService), iEnergie])
                    ? 0.0 : (aCOMETH_PEBN_Matrice.Matrice[((int)aService), iEnergie]);
            }

            return ValRetour;
        }

        /// <summary>
        /// Méthode qui sur une matrice ramenant les besoins à une unité d'énergie (ca présuppose le mapping du bouclage))
        /// Faire la somme de toutes les valeurs de la matrice
        /// </summary>
        /// <param name="aCOMETH_PEBN_Matrice"></param>
        /// <returns></returns>
        internal static double getSommeMatrice(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice)
        {
            double ValRetour = 0.0;

            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    ValRetour += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[l_t, u_t])
                    ? 0.0 : (aCOMETH_PEBN_Matrice.Matrice[l_t, u_t]);
                }
            }
            return ValRetour; 
        }

        /// <summary>
        /// Retourne le tableau de Matrice des Coefs CEP_NR par service selon le taux d'ENR
        /// </summary>
        /// <param name="aRatENR_rdch">double taux d'ENR</param>
        /// <param name="aRatENR_rdfr">double taux d'ENR</param>
        /// <param name="aRatENR_rdecs">double taux d'ENR</param>
        /// <returns></returns>
        internal static double[,] getCoefEnergiePrimaireNonRenouvelable(double aRatENR_rdch,double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // The clone keeps per-call rates out of the shared static table. Rows 0, 1 and 2 get
            // aRatENR_rdch, aRatENR_rdfr and aRatENR_rdecs in that order, for example a rate of
            // 0.3 gives a biomass coefficient of 0.7. Other rows keep biomass at 0.
            double[,] WS = (double[,] )CoefEnergiePrimaireNonRenouvelables.Clone();
            WS[0, (int)E_PEBN_EnergieCO2.outil_BIOMASSE] = 1 - aRatENR_rdch;
            WS[1, (int)E_PEBN_EnergieCO2.outil_BIOMASSE] = 1 - aRatENR_rdfr;
            WS[2, (int)E_PEBN_EnergieCO2.outil_BIOMASSE] = 1 - aRatENR_rdecs;
            return WS;
        }

        /// <summary>
        /// Retourne le tableau des Matrice des Coefs EnergiePrimaire 
        /// </summary>
        /// <returns></returns>
        internal static double[,] getCoefEnergiePrimaire()
        {
            // Returns the static array itself, not a copy, so writing to it changes every later
            // result.
            return CoefEnergiePrimaire;
        }

        /// <summary>
        /// Retourne en un seul double le total des produits terme à terme de 2 matrices en énergie primaire renouvelable
        /// </summary>
        /// <param name="aCOMETH_PEBN_Matrice">paramètre étendu</param>
        /// <param name="aRatENR_rdch">double ratio de renouvelable</param>
        /// <param name="aRatENR_rdfr">double ratio de renouvelable</param>
        /// <param name="aRatENR_rdecs">double ratio de renouvelable</param>
        /// <returns></returns>
        internal static double getSommeMatriceEnEnergiePrimaireNonRenouvelables(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // Each cell is multiplied by its non-renewable coefficient, for example 10 in the
            // region_RCU_prim column gives 25.8. NaN cells add nothing.
            double[,] lCepNrSRT3 = getCoefEnergiePrimaireNonRenouvelable(aRatENR_rdch, aRatENR_rdfr, aRatENR_rdecs);
            
            double ret = 0.0;
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    ret += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[l_t, u_t])
                    ? 0.0 : (aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] * lCepNrSRT3[l_t, u_t]);
                }
            }
            return ret;
        }

        /// <summary>
        /// Retourne la valeur d'énergie primaire renouvelable sur une matrice
        /// </summary>
        /// <param name="aCOMETH_PEBN_Matrice"></param>
        /// <param name="aRatENR_rdch"></param>
        /// <param name="aRatENR_rdfr"></param>
        /// <param name="aRatENR_rdecs"></param>
        /// <returns></returns>
        internal static double getSommeMatriceEnEnergiePrimaireRenouvelables(this COMETH_PEBN_Matrice aCOMETH_PEBN_Matrice, double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // Renewable share is the total coefficient minus the non-renewable one. Biomass at
            // rate 0.3 gives 1 - 0.7 = 0.3, so 10 gives 3. region_RCU_prim gives 2.58 - 2.58 = 0,
            // and the columns zeroed below count in full.
            double[,] lCepNrSRT3 = getCoefEnergiePrimaireNonRenouvelable(aRatENR_rdch, aRatENR_rdfr, aRatENR_rdecs); 
            double[,] lCepr = getCoefEnergiePrimaire();


            double ret = 0.0;
            for (int l_t = 0; l_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(0); l_t++)
            {
                for (int u_t = 0; u_t < aCOMETH_PEBN_Matrice.Matrice.GetLength(1); u_t++)
                {
                    ret += Double.IsNaN(aCOMETH_PEBN_Matrice.Matrice[l_t, u_t])
                    ? 0.0 : (aCOMETH_PEBN_Matrice.Matrice[l_t, u_t] * ( lCepr[l_t, u_t] -lCepNrSRT3[l_t, u_t]));
                }
            }
            return ret;
        }

        #endregion

        #region Fields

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

            // Cloned while still all zero, only to share the dimensions. The two tables are filled
            // separately below.
            CoefEnergiePrimaire = (double[,])CoefEnergiePrimaireNonRenouvelables.Clone();

            for (int i = 0; i < CoefEnergiePrimaireNonRenouvelables.GetLength(0); i++)
            {
                for (int j = 0; j < CoefEnergiePrimaireNonRenouvelables.GetLength(1); j++)
                {
                    // Every coefficient of both tables starts at 1.
                    CoefEnergiePrimaireNonRenouvelables[i, j] = COMETH_PEBN_Matrice.getCoefEPAutoconsomme();
                    CoefEnergiePrimaire[i, j] = COMETH_PEBN_Matrice.getCoefEPAutoconsomme();
                }
            }

            // The non-renewable coefficient is zero for autoproduction and the renewable columns,
            // and 2.58 for region_RCU_prim.
            for (int i = 0; i < CoefEnergiePrimaireNonRenouvelables.GetLength(0); i++)
            {
                // RCU_prim
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.region_RCU_prim] = 2.58;

                // UE_0
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.autoproduction] = 0.0;

                // UE_gaz_2_0
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.spe_gaz_renouvelable_injecte] = 0.0;

                // UE_bois_12
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.spe_bois_energie_SER] = 0.0;

                // UE_reseauchaudB_17
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.chauffage_et_ECS_URBAIN] = 0.0;

                // UE_EnR_Call_19
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.outil_PV] = 0.0;

                // UE_EnR_Chaud_ gaz_bois_20_26
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.outil_GAZ_PAC]   = 0.0;
                // Biomass rows 0 to 2 are overwritten per call by
                // getCoefEnergiePrimaireNonRenouvelable.
                CoefEnergiePrimaireNonRenouvelables[i, (int)E_PEBN_EnergieCO2.outil_BIOMASSE] = 0.0;

            }

            //service de distribution d'énergie en rendement unitaire afin d'obtenir les besoins en chaque entrée des systèmes
            for (int i = 0; i < CoefEnergiePrimaireNonRenouvelables.GetLength(0); i++)
            {
                // The total also equals 2.58 here, so region_RCU_prim has no renewable part.
                CoefEnergiePrimaire[i, (int)E_PEBN_EnergieCO2.region_RCU_prim] = 2.58;
            }
        }

        #endregion

    }
}
