using System;

namespace RE2020
{
    internal partial class Outils_Prepro_Generateur
    {
        /// <summary>
        /// Builds the ECS efficiency table by placing one pivot value at aval 20°C and amont 7°C,
        /// then filling every zero cell from it by fixed factors. The temperature arrays and the
        /// matrix are replaced by new arrays, so whatever the caller passed in is discarded.
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Ch(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont /* amont */, ref double[] Val_Temp_Aval /* aval */, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul)
        {
            // Températures de référence pour LES et Base
            int lIndice_Ligne_T = 0, lIndice_Colonne_T = 0;

            lIndice_Ligne_T = 3; /* Température aval 20°C */
            lIndice_Colonne_T = 3; /* Température amont 7°C */

            // With lFactApi35, lFactNappe55_API35 and lFactNappe15_API35 at 0, columns 1, 2 and 0
            // are filled with zero. Only column 3 (all rows equal to the pivot) and column 4
            // (copied from column 3) end non-zero.
            double lFactApi35 = 0;
            double lFactNappe20_API35 = 1;
            double lFactNappe55_API35 = 0;
            double lFactNappe65_API55 = 1;
            double lFactNappe15_API35 = 0;
            double lFactNapL_API35 = lFactNappe65_API55;
            double lFactNapT_API35 = 1;

            // Températures de référence et prise en compte des valeurs minimales
            Val_Temp_Amont = new double[] { -15, -7, 5, 7, 20 };
            // The second amont point (-7 by default) is replaced by the caller's value, so column
            // 1 does not always stand for the same temperature.
            Val_Temp_Amont[1] = aTheta_am_moteur_seul;

            Val_Temp_Aval = new double[] { 5, 10, 15, 20, 25 };

            // Création de la matrice d'efficacité
            int lColonne_T = Val_Temp_Amont.Length;
            int lLigne_T = Val_Temp_Aval.Length;
            Matrice_Eff_ECS = new double[lLigne_T, lColonne_T];

            //matrice pivot
            if (Statut_Donnee == 0) // cas donnée mesurées
            {
                // Status 0 ignores Eff_ECS_pivot. Status 1 caps 0.8 × pivot at Eff_ECS_util_max:
                // pivot 3.0 and max 2.2 give 2.2. Status 2 gives 0.9 × 3.0 = 2.7, and status 3
                // keeps the pivot as is.
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = 0.8 * Eff_ECS_util_max;  // Efficacité ECS, point pivot Température amont et casacde au max à 49.5% 1/2024 l'efficacité cascadée n'est plus limitée à 49.5 %
            }
            else if (Statut_Donnee == 1) // Cas "Produit sans performances certifiées"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 2) // Cas "Produit avec performances certifiées mais pas d'efficacité ECS"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot * 0.9; // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 3) // Cas "Produit avec certification et efficacité ECS sur nappe (valeur de base certifiée)" et "Produit avec certification et efficacité ECS sur nappe (valeur majorée certifiée)"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot;  // Efficacité ECS, point pivot Température amont
            }
            else
            {
                // This raises a plain Exception, not InputDataException, so handlers catching only
                // the latter will not see it.
                throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise.");
            }

            // Températures amont = 7°C
            if (Matrice_Eff_ECS[0, 3] == 0)
                Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNapL_API35;

            if (Matrice_Eff_ECS[1, 3] == 0)
                Matrice_Eff_ECS[1, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNappe65_API55;

            if (Matrice_Eff_ECS[2, 3] == 0)
                Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNappe20_API35;

            if (Matrice_Eff_ECS[4, 3] == 0)
                Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNapT_API35;

            for (int j = 0; j < lLigne_T; j++)
            {
                if (Matrice_Eff_ECS[j, 1] == 0)
                    Matrice_Eff_ECS[j, 1] = Matrice_Eff_ECS[j, 3] * lFactApi35;

                if (Matrice_Eff_ECS[j, 2] == 0)
                    Matrice_Eff_ECS[j, 2] = Matrice_Eff_ECS[j, 3] * lFactNappe55_API35;

                if (Matrice_Eff_ECS[j, 4] == 0)
                    Matrice_Eff_ECS[j, 4] = Matrice_Eff_ECS[j, 3] * lFactNapT_API35;

                // Column 0 reads column 1, so it must be filled after column 1 in each row.
                if (Matrice_Eff_ECS[j, 0] == 0)
                    Matrice_Eff_ECS[j, 0] = Matrice_Eff_ECS[j, 1] * lFactNappe15_API35;
            }
        }

        /// <summary>
        /// Same pivot rules as the other ECS builders, with the pivot at aval 27°C and amont 35°C
        /// on a 4 × 5 table. All fill factors are 1 here.
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Fr(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont /* amont */, ref double[] Val_Temp_Aval /* aval */, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Températures de référence pour LES et Base
            int lIndice_Ligne_T = 0, lIndice_Colonne_T = 0;

            lIndice_Ligne_T = 1; /* Température aval ECS 27°C */
            lIndice_Colonne_T = 3; /* Température amont ECS 35°C */

            double lFactApi15 = 1;
            double lFactNappe5_API15 = 1;
            double lFactNappe25_API15 = 1;
            double lFactNappe35_API15 = 1;
            double lFactNapR_API15 = 1;

            // Températures de référence et prise en compte des valeurs minimales
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[] { 22, 27, 32, 37 };

            // Création de la matrice d'efficacité
            int lColonne_T = Val_Temp_Amont.Length;
            int lLigne_T = Val_Temp_Aval.Length;
            Matrice_Eff_ECS = new double[lLigne_T, lColonne_T];

            // matrice pivot
            if (Statut_Donnee == 0) // cas donnée mesurées
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = 0.8 * Eff_ECS_util_max;  // Efficacité ECS, point pivot Température amont et casacde au max à 49.5% 1/2024 l'efficacité cascadée n'est plus limitée à 49.5 %
            }
            else if (Statut_Donnee == 1) // Cas "Produit sans performances certifiées"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 2) // Cas "Produit avec performances certifiées mais pas d'efficacité ECS"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot * 0.9; // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 3) // Cas "Produit avec certification et efficacité ECS sur nappe (valeur de base certifiée)" et "Produit avec certification et efficacité ECS sur nappe (valeur majorée certifiée)"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot;  // Efficacité ECS, point pivot Température amont
            }
            else
            {
                throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise.");
            }


            // Températures amont = 35°C
            if (Matrice_Eff_ECS[0, 3] == 0)
                Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNapR_API15;

            if (Matrice_Eff_ECS[2, 3] == 0)
                Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNappe25_API15;

            if (Matrice_Eff_ECS[3, 3] == 0)
                Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] * lFactNappe35_API15;

            // Températures aval ECS
            for (int j = 0; j < lLigne_T; j++)
            {
                // Température amont = 15°C
                if (Matrice_Eff_ECS[j, 1] == 0)
                    Matrice_Eff_ECS[j, 1] = Matrice_Eff_ECS[j, 3] * lFactApi15;

                // Température amont = 5°C
                if (Matrice_Eff_ECS[j, 0] == 0)
                    Matrice_Eff_ECS[j, 0] = Matrice_Eff_ECS[j, 1] * lFactNapR_API15;

                // Température amont = 25°C
                if (Matrice_Eff_ECS[j, 2] == 0)
                    Matrice_Eff_ECS[j, 2] = Matrice_Eff_ECS[j, 3] * lFactNappe25_API15;

                // Température amont = 45°C
                if (Matrice_Eff_ECS[j, 4] == 0)
                    Matrice_Eff_ECS[j, 4] = Matrice_Eff_ECS[j, 3] * lFactNappe5_API15;
            }
        }

        /// <summary>
        /// Pivot at aval 32,5°C and amont 7°C. Column 3 is filled as a chain from row 1 outwards
        /// before the per-row loop reads it.
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_eau_Ch(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont /* amont */, ref double[] Val_Temp_Aval /* aval */, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont, double aTheta_am_moteur_seul)
        {
            // Températures de référence pour LES et Base
            int lIndice_Ligne_T = 0, lIndice_Colonne_T = 0;

            lIndice_Ligne_T = 1; /* Température aval 32,5°C */
            lIndice_Colonne_T = 3; /* Température amont 7°C */

            // lFactApi35 and lFactCateau_45 are 0, so columns 1 and 2 end at zero. Column 0,
            // copied from column 1, ends at zero too. Only columns 3 and 4 carry the pivot value.
            double lFactApi35 = 0;
            double lFactNappeX_API35 = 1;
            double lFactApi_15eau_Cateau = 1;

            double lFactCateau35 = 1;
            double lFactCateau_45 = 0;
            double lFactCateau_55 = 1;
            double lFactCateau_65 = 1;

            // Températures de référence et prise en compte des valeurs minimales
            Val_Temp_Amont = new double[] { -15, -7, 2, 7, 20 };
            Val_Temp_Amont[1] = aTheta_am_moteur_seul;

            Val_Temp_Aval = new double[] { 23.5, 32.5, 42.5, 51, 60 };

            int lColonne_T = Val_Temp_Amont.Length;
            int lLigne_T = Val_Temp_Aval.Length;
            Matrice_Eff_ECS = new double[lLigne_T, lColonne_T];

            if (Statut_Donnee == 0) // cas donnée mesurées
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = 0.8 * Eff_ECS_util_max;  // Efficacité ECS, point pivot Température amont et casacde au max à 49.5% 1/2024 l'efficacité cascadée n'est plus limitée à 49.5 %
            }
            else if (Statut_Donnee == 1) // Cas "Produit sans performances certifiées"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 2) // Cas "Produit avec performances certifiées mais pas d'efficacité ECS"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot * 0.9; // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 3) // Cas "Produit avec certification et efficacité ECS sur nappe (valeur de base certifiée)" et "Produit avec certification et efficacité ECS sur nappe (valeur majorée certifiée)"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot;  // Efficacité ECS, point pivot Température amont
            }
            else
            {
                throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise.");
            }

            // Températures amont = 7°C
            if (Matrice_Eff_ECS[2, 3] == 0)
                Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[1, 3] * lFactCateau35;

            // Row 3 reads row 2 and row 4 reads row 3, so these fills must keep this order.
            if (Matrice_Eff_ECS[3, 3] == 0)
                Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[2, 3] * lFactCateau_55;

            // Températures aval 
            if (Matrice_Eff_ECS[0, 3] == 0)
                Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[1, 3] * lFactApi_15eau_Cateau;
            if (Matrice_Eff_ECS[4, 3] == 0)
                Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[3, 3] * lFactApi_15eau_Cateau;

            // Températures aval ECS
            for (int j = 0; j < lLigne_T; j++)
            {
                // Température amont moteur seul
                if (Matrice_Eff_ECS[j, 1] == 0)
                    Matrice_Eff_ECS[j, 1] = Matrice_Eff_ECS[j, 3] * lFactApi35;

                // Température amont = 2°C
                if (Matrice_Eff_ECS[j, 2] == 0)
                    Matrice_Eff_ECS[j, 2] = Matrice_Eff_ECS[j, 3] * lFactCateau_45;

                // Température amont = 20°C 
                if (Matrice_Eff_ECS[j, 4] == 0)
                    Matrice_Eff_ECS[j, 4] = Matrice_Eff_ECS[j, 3] * lFactCateau_65;

                // Température amont = -15°C
                if (Matrice_Eff_ECS[j, 0] == 0)
                    Matrice_Eff_ECS[j, 0] = Matrice_Eff_ECS[j, 1] * lFactNappeX_API35;
            }
        }

        /// <summary>
        /// Pivot at aval 9,5°C and amont 35°C. Unlike the other ECS builders, the fill factors for
        /// column 3 differ from 1.
        /// </summary>
        public void Create_Matrice_Eff_ECS_air_exterieur_eau_Fr(string Name, int Statut_Donnee, double Eff_ECS_pivot, double Eff_ECS_util_max, double[,] Statut_COR, ref double[] Val_Temp_Amont /* amont */, ref double[] Val_Temp_Aval /* aval */, ref double[,] Matrice_Eff_ECS, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Températures de référence pour LES et Base
            int lIndice_Ligne_T = 0, lIndice_Colonne_T = 0;

            lIndice_Ligne_T = 1; /* Température aval ECS 9,5°C */
            lIndice_Colonne_T = 3; /* Température amont ECS 35°C */

            double lFactApi15 = 1;
            double lFactNappe5_API15 = 1;
            double lFactNappe25_API15 = 1;
            double lFactCateau35 = 0.97;
            double lFactCateau15 = 1;
            double lFactCateau45 = 1.01;
            double lFactCateau55 = 1.01;

            // Températures de référence et prise en compte des valeurs minimales
            Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };

            int lColonne_T = Val_Temp_Amont.Length;
            int lLigne_T = Val_Temp_Aval.Length;
            Matrice_Eff_ECS = new double[lLigne_T, lColonne_T];


            if (Statut_Donnee == 0) // cas donnée mesurées
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = 0.8 * Eff_ECS_util_max;  // Efficacité ECS, point pivot Température amont 
            }
            else if (Statut_Donnee == 1) // Cas "Produit sans performances certifiées"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Math.Min(0.8 * Eff_ECS_pivot, Eff_ECS_util_max); // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 2) // Cas "Produit avec performances certifiées mais pas d'efficacité ECS"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot * 0.9; // Efficacité ECS, point pivot Température amont
            }
            else if (Statut_Donnee == 3) // Cas "Produit avec certification et efficacité ECS sur nappe (valeur de base certifiée)" et "Produit avec certification et efficacité ECS sur nappe (valeur majorée certifiée)"
            {
                Matrice_Eff_ECS[lIndice_Ligne_T, lIndice_Colonne_T] = Eff_ECS_pivot;  // Efficacité ECS, point pivot Température amont
            }
            else
            {
                throw new Exception("PAC MG Avec production ECS: " + Name + ", Le statut de l'efficacité de la production ECS indirecte n'est pas renseigné ou a une valeur non-admise.");
            }

            // Températures amont = 35°C
            if (Matrice_Eff_ECS[0, 3] == 0)
                Matrice_Eff_ECS[0, 3] = Matrice_Eff_ECS[1, 3] * lFactCateau35;

            // The amont 35°C column is a chain, so each step must follow the one it reads. For a
            // pivot of 3.0: row 0 = 2.91, row 2 = 3.03, row 3 = 3.0603, row 4 = 3.0909.
            if (Matrice_Eff_ECS[2, 3] == 0)
                Matrice_Eff_ECS[2, 3] = Matrice_Eff_ECS[1, 3] * lFactCateau45;

            if (Matrice_Eff_ECS[3, 3] == 0)
                Matrice_Eff_ECS[3, 3] = Matrice_Eff_ECS[2, 3] * lFactCateau55;

            if (Matrice_Eff_ECS[4, 3] == 0)
                Matrice_Eff_ECS[4, 3] = Matrice_Eff_ECS[3, 3] * lFactCateau55;

            // Températures aval ECS 
            for (int j = 0; j < lLigne_T; j++)
            {
                // Température amont = 25°C
                if (Matrice_Eff_ECS[j, 2] == 0)
                    Matrice_Eff_ECS[j, 2] = Matrice_Eff_ECS[j, 3] * lFactApi15;

                // Température amont = 15°C
                if (Matrice_Eff_ECS[j, 1] == 0)
                    Matrice_Eff_ECS[j, 1] = Matrice_Eff_ECS[j, 2] * lFactCateau15;

                // Température amont = 5°C
                if (Matrice_Eff_ECS[j, 0] == 0)
                    Matrice_Eff_ECS[j, 0] = Matrice_Eff_ECS[j, 1] * lFactNappe5_API15;

                // Température amont = 45°C
                if (Matrice_Eff_ECS[j, 4] == 0)
                    Matrice_Eff_ECS[j, 4] = Matrice_Eff_ECS[j, 3] * lFactNappe25_API15;
            }
        }

        /// <summary>
        /// Status numbering here differs from the ECS efficiency methods above: 1 means measured
        /// tables and 2 means no certified performance. Any other value matches neither branch and
        /// raises no error. Every cell is then derived from a zero pivot, and both matrices end all
        /// zero.
        /// </summary>
        public void Create_Matrices_Pac_eau_de_nappe_eau_Ecs(string Name, int Statut_Donnee, int Statut_Val_Pivot, double Val_Pabs, double Val_Cop, double COP_util_max, double[,] Pabs, double[,] Performance, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {
            // Valeur des facteurs
            double lFactNappe20_API0 = 1.4;
            double lFactNappe5_API0 = 0.95;
            double lFactNappe_API0 = 1.4;
            double lFactApi10 = 1.8;
            double lFactNapH_API0 = 0.9;
            double lFactNapL_API0 = 1.2;

            double lFactApi65 = 1.2;
            double lFactNapX_API0 = 0.9;
            double lFactNapT_API0 = 0.8;

            double lFactNappe5_API10 = 0.9;
            double lFactNappe_API10 = 1.3;
            double lFactNappe20_API10 = 1.1;
            double lFactCLim = 1.1;

            double lFactApi20 = 1.6;
            double lFactApi_DHW55 = 0.8;

            double lFactExtra_ECS_Low = 1.05;

            double lFactExtra10 = 1.2;
            double lFactExtra20 = 0.6;

            // Températures de référence et prise en compte des valeurs minimales
            Val_Temp_Amont = new double[] { 3.5, 8.5, 13.5, 18.5 };
            Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };

            // Création de la matrice de performance
            int lColonne_T = Val_Temp_Amont.Length;
            int lLigne_T = Val_Temp_Aval.Length;
            Matrice_Performances = new double[lLigne_T, lColonne_T];

            // Création de la matrice des puissances abosrbées à pleine charge
            Matrice_Puissance_Absorbee_Pleine_Charge = new double[lLigne_T, lColonne_T];


            //matrice pivot
            if (Statut_Donnee == 1) // cas données mesurées
            {
                // Pivot cell is row 4 (aval 45°C) and column 1 (amont 8,5°C). All gap filling
                // below starts from it.
                int lIndice_Ligne_Pivot = 4, lIndice_Colonne_Pivot = 1;

                // The size checks must run before the pivot reads at [4, 1] and the copy loops.
                // Both index the input tables over the full 7 × 4 range, so a smaller table would
                // otherwise fail with an index error instead of this message.
                if (Val_Temp_Aval.Length != (Performance.GetLength(0)))
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + lLigne_T + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Val_Temp_Amont.Length != (Performance.GetLength(1)))
                    throw new InputDataException("Générateur thermodynamique (nom:" + Name + "): la matrice des performances en ECS doit avoir " + lColonne_T + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Val_Temp_Aval.Length != (Pabs.GetLength(0)))
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + lLigne_T + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Val_Temp_Amont.Length != (Pabs.GetLength(1)))
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lColonne_T + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                if (Val_Temp_Aval.Length != (COR.GetLength(0)))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lLigne_T + " lignes pour cette machine. Cf. Méthode Section 10.21");

                if (Val_Temp_Amont.Length != (COR.GetLength(1)))
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lColonne_T + " colonnes pour cette machine. Cf. Méthode Section 10.21");

                // Récupération des valeurs pivots
                if (Pabs[lIndice_Ligne_Pivot, lIndice_Colonne_Pivot] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                if (Performance[lIndice_Ligne_Pivot, lIndice_Colonne_Pivot] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }


                // Controle de la bonne écriture du document: Si invalide -> Exeption.
                double[] choix_temperature_aval = extractTemps_Aval_Eau_De_Nappe_Eau_Ecs(lChoix_Temps_Aval);

                double[] choix_Temperature_Amont = extractTemps_Amont_Eau_De_Nappe_Eau_Ecs(lChoix_Temps_Amont);

                // Each of the three input tables must pass checkValeursDefauts against the chosen
                // temperatures. Any false result rejects the whole input before anything is
                // copied.
                if (!checkValeursDefauts(Performance, Val_Temp_Aval, Val_Temp_Amont, choix_temperature_aval, choix_Temperature_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, choix_temperature_aval, choix_Temperature_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }

                if (!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, choix_temperature_aval, choix_Temperature_Amont))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }


                // Recopie de la matrice Pabs
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        // Safe to index because the size checks above guarantee Pabs is exactly 7
                        // × 4.
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }

                // Recopie de la matrice Performance
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    {
                        Matrice_Performances[i, j] = Performance[i, j];
                    }
                }
                // Ajustement de la matrice performance en fonction de l'indicateur COR

                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        // COR 2 scales the copied cell by 0.9 and COR 1 leaves it unchanged. Any
                        // other COR value is rejected only where the performance cell is non-zero,
                        // so 0 is accepted beside empty cells. Cells filled later from the pivot
                        // inherit its scaling: a pivot of 4.0 with COR 2 becomes 3.6, so row 0
                        // gets 3.6 × 1.8 = 6.48.
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else if (COR[i, j] != 1 && Matrice_Performances[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }

            }
            else if (Statut_Donnee == 2) // Cas "Produit sans performances certifiées"
            {
                // Récupération de la puissance pabs nécessaire pour les sous matrice de puissance. Obligatoire Dans ce cas
                if (Val_Pabs != 0)
                {
                    // In this case Pabs, Performance and COR are not read. Only the pivot cell [4,
                    // 1] is set, and every other cell comes from the fill factors below. No COR
                    // scaling applies.
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Val_Pabs;
                }
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                if (Statut_Val_Pivot == 1)
                {
                    if (Val_Cop == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    else
                    {
                        // Example: Val_Cop 5 with COP_util_max 3.5 gives min(4.0, 3.5) = 3.5.
                        Matrice_Performances[4, 1] = Math.Min(0.8 * Val_Cop, COP_util_max);// Dans le cas produit sans performance certifiée on applique le facteur sans cascade
                    }

                }
                else
                {
                    // Val_Cop is not read here; the pivot depends only on COP_util_max.
                    Matrice_Performances[4, 1] = 0.8 * COP_util_max; // 0.8 appliqué sur le défault
                }
            }

            //Generateur_Matrice_Performance_PAC_Eau_eau_Ecs
            //PAC - EAU-EAU: Matrice Performance - colonne amont 8,5°C
            if (Matrice_Performances[0, 1] == 0)
            {
                // Column 1 (amont 8,5°C) must be complete before the loop below, which derives the
                // other columns of each row from it. The "== 0" tests keep any non-zero measured
                // value, so a measured value of exactly 0 is treated as missing. For a pivot of
                // 3.0, rows 0, 1, 2, 3, 5 and 6 get 5.4, 4.8, 4.2, 3.6, 2.4 and 1.8.
                Matrice_Performances[0, 1] = Matrice_Performances[4, 1] * lFactApi10;
            }
            if (Matrice_Performances[1, 1] == 0)
            {
                Matrice_Performances[1, 1] = Matrice_Performances[4, 1] * lFactApi20;
            }
            if (Matrice_Performances[2, 1] == 0)
            {
                Matrice_Performances[2, 1] = Matrice_Performances[4, 1] * lFactNappe20_API0;
            }
            if (Matrice_Performances[3, 1] == 0)
            {
                Matrice_Performances[3, 1] = Matrice_Performances[4, 1] * lFactNapL_API0;
            }
            if (Matrice_Performances[5, 1] == 0)
            {
                Matrice_Performances[5, 1] = Matrice_Performances[4, 1] * lFactApi_DHW55;
            }
            if (Matrice_Performances[6, 1] == 0)
            {
                Matrice_Performances[6, 1] = Matrice_Performances[4, 1] * lFactExtra20;
            }

            //PAC - EAU-EAU: colonnes amont 3,5°C, 13,5°C et 18,5°C
            for (int h = 0; h < lLigne_T; h++)
            {
                if (Matrice_Performances[h, 0] == 0)
                {
                    // Per row, columns 0, 2 and 3 are column 1 × 0.9, 1.1 and 1.2. With row 6 at
                    // 1.8, this gives 1.62, 1.98 and 2.16.
                    Matrice_Performances[h, 0] = Matrice_Performances[h, 1] * lFactNappe5_API10;
                }
                if (Matrice_Performances[h, 2] == 0)
                {
                    Matrice_Performances[h, 2] = Matrice_Performances[h, 1] * lFactNappe20_API10;
                }
                if (Matrice_Performances[h, 3] == 0)
                {
                    Matrice_Performances[h, 3] = Matrice_Performances[h, 1] * lFactExtra10;
                }
            }

            // Generateur_Matrice_Puissance_abs_pleine_charge_Eau_Eau_Ecs
            // PAC - EAU-EAU: Matrice puissance abosrbées à pleine charge - colonne amont 8,5°C
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
            {
                // Same scheme for absorbed power. For a pivot of 2 kW, column 1 rows 0, 1, 2, 3, 5
                // and 6 get 2.8, 2.6, 2.4, 2.2, 1.8 and 1.6. Columns 0, 2 and 3 are then column 1
                // × 0.95, 1.05 and 0.9.
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lFactNappe_API0;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lFactNappe_API10;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lFactApi65;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lFactCLim;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[5, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lFactNapH_API0;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[6, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * lFactNapT_API0;
            }

            // PAC - EAU-EAU: colonnes amont 3,5°C, 13,5°C et 18,5°C
            for (int h = 0; h < lLigne_T; h++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[h, 0] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[h, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[h, 1] * lFactNappe5_API0;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[h, 2] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[h, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[h, 1] * lFactExtra_ECS_Low;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[h, 3] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[h, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[h, 1] * lFactNapX_API0;
                }
            }

            // Facteurs de conversion kW => W ajustés aux les colonnes
            // PAC - EAU-EAU: Factor for Matrice_P_abs_pleine_charge
            for (int h = 0; h < lLigne_T; h++)
            {
                // The factors above are ratios, so Pabs stays in the unit of Pabs and Val_Pabs
                // until this point, which must be kW. This pass multiplies every cell, copied
                // inputs included, so a pivot of 2 kW becomes 2000 W. Performances are not
                // converted.
                for (int l = 0; l < lColonne_T; l++)
                {
                    // Pabs in kW => W
                    Matrice_Puissance_Absorbee_Pleine_Charge[h, l] = Matrice_Puissance_Absorbee_Pleine_Charge[h, l] * 1000;
                }
            }
        }
    }
}
