/*
 * Produces three full-load grids for two machine types: performance (GUE), absorbed power and
 * auxiliary power. Each grid is indexed by downstream temperature (rows) and upstream temperature
 * (columns). Each method fixes both temperature axes, allocates zeroed grids and hands them back
 * through ref parameters. It then takes either whole caller matrices (Statut_Donnee 1, checked and
 * adjusted by the COR codes) or one pivot cell built from scalars (Statut_Donnee 2). Every cell
 * still at zero is then extrapolated from the pivot by fixed ratios, first along the pivot column
 * and then across each row. Both power grids are finally multiplied by 1000.
 */
using System;
using System.Globalization; //contient les CultureInfo

namespace RE2020
{
            partial class Outils_Prepro_Generateur
        {
        /// <summary>
        /// eau_eau variant with 5x4 grids whose pivot is cell [2,1], which is downstream 45 and
        /// upstream 7.5. Defaults spread up and down column 1 from row 2, then across each row from
        /// column 1. In mode 1, only the Performance and auxiliary grids are scaled by COR;
        /// absorbed power is copied as supplied.
        /// </summary>
        public void Create_Matrices_Gahp_eau_eau_Ch(string Name,int Statut_Donnee, int Statut_GUE_Pivot,double Val_Pabs,double Val_GUE,double GUE_util_max,int Statut_Paux_Pivot,double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
         {

            // Ratios for deriving empty GUE cells. GUE110 and GUE310 step from the pivot row to
            // rows 1 and 3 of column 1. GUE510 continues from row 3 to row 4. GUE150 gives column
            // 0, and GUE210 gives columns 2 and 3.
            double eau_eau_Ch_GUE110 = 1.05; 
            double eau_eau_Ch_GUE310 = 0.95; 
            double eau_eau_Ch_GUE510 = 0.95;
         
            // Every absorbed and auxiliary power ratio in this method is 1.0. Each derived power
            // cell therefore copies the cell it is built from, and in mode 2 the whole grid ends
            // up equal to its pivot.
            double eau_eau_Ch_Pabs020 = 1.0; 
            double eau_eau_Ch_Pabs120 = 1.0; 
            double eau_eau_Ch_Pabs220 = 1.0;
            double eau_eau_Ch_Pabs320 = 1.0; 

            double eau_eau_Ch_Pabs010 = 1.0; 
            double eau_eau_Ch_Pabs110 = 1.0;
            double eau_eau_Ch_Pabs310 = 1.0; 
            double eau_eau_Ch_Pabs510 = 1.0;

            double eau_eau_Ch_GUE150 = 0.95; 
            double eau_eau_Ch_GUE210 = 1.05; 

            double eau_eau_Ch_Pabs150 = 1.0;
            double eau_eau_Ch_Pabs230 = 1.0; 
            double eau_eau_Ch_Pabs330 = 1.0; 

            double eau_eau_Ch_Pabs130 = 1.0; 
            double eau_eau_Ch_Pabs210 = 1.0;


            // These axes overwrite whatever the caller passed in. Rows follow the 5 downstream
            // values and columns the 4 upstream values, which fixes every grid at 5x4.
            Val_Temp_Amont = new double[] { 2.5, 7.5, 12.5, 17.5 };
            Val_Temp_Aval= new double[] {30.0,35.0,45.0,50.0,60.0};

            int NombreTempC_amont= Val_Temp_Amont.Length;
            int NombreTempC_Aval= Val_Temp_Aval.Length; 

            // Fresh arrays start at zero. The fill-in steps treat zero as "not yet known", so any
            // cell left at zero, including one a caller meant as a real zero, gets a derived
            // value.
            Matrice_Performances = new double[NombreTempC_Aval,NombreTempC_amont];
            Matrice_Puissance_Absorbee_Pleine_Charge= new double[NombreTempC_Aval,NombreTempC_amont];
            Matrice_Puissance_Auxi_Pleine_Charge= new double[NombreTempC_Aval,NombreTempC_amont];


            // Mode 1 requires all four caller matrices to be exactly 5x4. The first mismatch
            // raises an InputDataException giving the expected row or column count.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0)!= NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(0) != NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(0) != NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(0) != NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }

            if (Statut_Donnee == 1)
            {
                // The pivot [2,1] must be non-zero in Pabs, GUE and Paux_pc, because every default
                // cell is derived from it. COR has no pivot check.
                if (Pabs[2, 1] == 0)
                {
                    throw new InputDataException("Générateur: "+ Name +", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                if (GUE[2, 1] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Paux_pc[2, 1] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
                }

                // The base temperature lists chosen by the two choice codes are passed to
                // checkValeursDefauts with this machine's axes, once for each matrix. A false
                // result throws, and the message names the offending matrix.
                double[] Val_Temp_Aval_Base = extractTemps_Aval_Eau_Eau(lChoix_Temps_Aval);
                double[] Val_Temp_Amont_Base = extractTemps_Amont_Eau_Eau(lChoix_Temps_Amont);

                if(!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if(!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if(!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }
                if(!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }

                // Supplied values are copied unchanged. Pabs and Paux_pc are still in kW here; the
                // kW to W scaling at the end of the method converts them.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    {
                        Matrice_Performances[i, j] = GUE[i, j];
                    }
                }
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                    }
                }
                // Each COR cell is a code. A code of 2 lowers that performance cell by 10%, for
                // example 1.4 becomes 1.26, and a code of 1 leaves it unchanged. Any other code is
                // accepted only where the performance cell is zero. Because this runs before
                // fill-in, defaults are derived from the reduced pivot.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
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

                // The same COR rule is applied to auxiliary power: a cell of 0.2 with code 2
                // becomes 0.18. This loop runs after the performance loop, so a bad code beside a
                // non-zero performance cell has already thrown there.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                            
                        }
                        else if (COR[i, j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)
                            {
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                            }
                    }
                }
            }
            else if (Statut_Donnee == 2)

            {
                // puissance absorbée :
                if (Val_Pabs != 0)
                    Matrice_Puissance_Absorbee_Pleine_Charge[2,1]= Val_Pabs;
                else
                {
                    // Mode 2 sets only the pivot cell of each grid from scalars. A zero Val_Pabs
                    // is rejected because every absorbed-power cell would then stay zero.
                    throw new InputDataException("Générateur: "+Name+", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // GUE :
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    // A declared GUE is derated to 80% and capped at GUE_util_max. Val_GUE 1.5
                    // with a cap of 2.0 gives min(1.2, 2.0) = 1.2, while a cap of 1.0 gives 1.0.
                    Matrice_Performances[2,1] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else 
                {
                    // Without a declared GUE, the pivot is 80% of GUE_util_max; for example, 1.6
                    // gives 1.28.
                    Matrice_Performances[2, 1]  = 0.8 * GUE_util_max;
                }

                // puissance auxiliares :
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    }
                    // A declared auxiliary power gets a 20% margin but is floored at 1.67% of
                    // Val_Pabs, both in kW. Val_Paux_pc 0.1 with Val_Pabs 10 gives max(0.12,
                    // 0.167) = 0.167.
                    Matrice_Puissance_Auxi_Pleine_Charge[2,1]  = Math.Max(1.2 * Val_Paux_pc, 0.0167 * Val_Pabs);
                }
                else
                {
                    // The default auxiliary pivot is the larger of 0.25 and 2% of Val_Pabs.
                    // Val_Pabs 10 gives 0.25, and Val_Pabs 20 gives 0.4.
                    Matrice_Puissance_Auxi_Pleine_Charge[2, 1]  = Math.Max(0.25, 0.02 * Val_Pabs);
                }
            }
            // remplissage des matrices de défauts :
            if (Matrice_Performances[1, 1] == 0)
            {
                // Fill-in writes only cells still at zero, so supplied values survive and act as
                // bases for their neighbours. Column 1 is built outward from row 2: row 1 is 5%
                // higher, row 0 copies row 1, row 3 is 5% lower and row 4 another 5% lower. A
                // pivot of 1.2 gives 1.26, 1.26, 1.2, 1.14, 1.083. If Statut_Donnee is neither 1
                // nor 2, the pivot stays zero and so does every derived cell.
                Matrice_Performances[1, 1] = Matrice_Performances[2, 1] * eau_eau_Ch_GUE110;
            }
            if (Matrice_Performances[0, 1] == 0)
            {
                Matrice_Performances[0, 1] = Matrice_Performances[1, 1];
            }
            if (Matrice_Performances[3, 1] == 0)
            {
                Matrice_Performances[3, 1] = Matrice_Performances[2, 1] * eau_eau_Ch_GUE310;
            }
            if (Matrice_Performances[4, 1] == 0)
            {
                Matrice_Performances[4, 1] = Matrice_Performances[3, 1] * eau_eau_Ch_GUE510;
            }
            // In each row, column 0 is 5% below column 1, and columns 2 and 3 are each 5% above
            // their left neighbour. Rows 0 and 1 are the exception: their columns 2 and 3 copy
            // column 1. Those four cells are set on the first pass, before the general rule
            // reaches rows 0 and 1. With pivot 1.2, row 2 becomes 1.14, 1.2, 1.26, 1.323, and row
            // 0 becomes 1.197, 1.26, 1.26, 1.26.
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                if (Matrice_Performances[i, 0] == 0)
                {
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * eau_eau_Ch_GUE150;
                }
                if (Matrice_Performances[0, 2] == 0)
                {
                    Matrice_Performances[0, 2] = Matrice_Performances[0, 1];
                }
                if (Matrice_Performances[1, 2] == 0)
                {
                    Matrice_Performances[1, 2] = Matrice_Performances[1, 1];
                }
                if (Matrice_Performances[0, 3] == 0)
                {
                    Matrice_Performances[0, 3] = Matrice_Performances[0, 1];
                }
                if (Matrice_Performances[1, 3] == 0)
                {
                    Matrice_Performances[1, 3] = Matrice_Performances[1, 1];
                }
                if (Matrice_Performances[i, 2] == 0)
                {
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 1] * eau_eau_Ch_GUE210;
                }
                if (Matrice_Performances[i, 3] == 0)
                {
                    Matrice_Performances[i, 3] = Matrice_Performances[i, 2] * eau_eau_Ch_GUE210;
                }
            }
            
            // remplissage des matrices de puissances absorbées
                if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] == 0)
                {
                    // Absorbed power follows the same walk as GUE but with unit ratios, so each
                    // empty cell copies its source. In mode 2, a pivot of 10 fills the whole grid
                    // with 10.
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * eau_eau_Ch_Pabs120;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[0, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 1] * eau_eau_Ch_Pabs020;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * eau_eau_Ch_Pabs220;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 1] * eau_eau_Ch_Pabs320;
                }
                for (int i = 0; i < NombreTempC_Aval; i++)
                {
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                    {
                        // Unlike the GUE walk, rows 0 and 1 get no special copy for columns 2 and
                        // 3. With ratios of 1.0, the general rule gives the same values.
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * eau_eau_Ch_Pabs150;
                    }
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * eau_eau_Ch_Pabs230;
                    }
                    if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] == 0)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * eau_eau_Ch_Pabs330;
                    }
                }
                // unité W à partir de KW :
                for (int i = 0; i < NombreTempC_Aval; i++)
                {
                    for (int j = 0; j < NombreTempC_amont; j++)
                    {
                        // This runs once, after fill-in, so supplied and derived cells are
                        // converted together; 10 becomes 10000.
                        Matrice_Puissance_Absorbee_Pleine_Charge[i,j]= Matrice_Puissance_Absorbee_Pleine_Charge[i,j]*1000;
                    }
                }

            // remplissage des matrices de puissances des auxilliaires :
            if (Matrice_Puissance_Auxi_Pleine_Charge[1,1] == 0)
            {
                // The auxiliary grid repeats the absorbed-power walk, again with ratios of 1.0. In
                // mode 2 with the default rule and Val_Pabs 10, every cell becomes 0.25 and then
                // 250 after scaling.
                Matrice_Puissance_Auxi_Pleine_Charge[1,1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1]* eau_eau_Ch_Pabs110;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[0,1] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[0,1] = Matrice_Puissance_Auxi_Pleine_Charge[1, 1]* eau_eau_Ch_Pabs010;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[3,1] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[3,1] = Matrice_Puissance_Auxi_Pleine_Charge[2, 1]* eau_eau_Ch_Pabs310;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[4,1] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[4,1] = Matrice_Puissance_Auxi_Pleine_Charge[3, 1]* eau_eau_Ch_Pabs510;
            }
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i,0] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i,0] = Matrice_Puissance_Auxi_Pleine_Charge[i,1]* eau_eau_Ch_Pabs130;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i,2] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i,2] = Matrice_Puissance_Auxi_Pleine_Charge[i,1]* eau_eau_Ch_Pabs210;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i,3] == 0)
                {
                    // Column 3 comes from column 2 through eau_eau_Ch_Pabs220 rather than the
                    // ratio used for absorbed power. Both are 1.0, so the result is the same.
                    Matrice_Puissance_Auxi_Pleine_Charge[i,3] = Matrice_Puissance_Auxi_Pleine_Charge[i,2]* eau_eau_Ch_Pabs220;
                }
            }
            // unité W à partir de KW :
            for (int i = 0; i < NombreTempC_Aval; i++)
                {
                    for (int j = 0; j < NombreTempC_amont; j++)
                    {
                        // Scaling comes last, so the mode 2 floors were applied to kW values; a
                        // pivot of 0.167 ends as 167.
                        Matrice_Puissance_Auxi_Pleine_Charge[i,j]= Matrice_Puissance_Auxi_Pleine_Charge[i,j]*1000;
                    }
                }


        }

        /// <summary>
        /// air_eau variant with five upstream points (-15 to 20) and five downstream points, giving
        /// 5x5 grids whose pivot is cell [4,3] (downstream 60, upstream 7). The shape checks, COR
        /// handling and mode 2 GUE rule match the method above. It differs in the pivot cell, the
        /// base-temperature helpers, the auxiliary floors and the ratios. Defaults are built upward
        /// along column 3 from the last row, then leftward and rightward along each row.
        /// </summary>
        public void Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(string Name, int Statut_Donnee, int Statut_GUE_Pivot, double Val_Pabs, double Val_GUE, double GUE_util_max, int Statut_Paux_Pivot, double Val_Paux_pc, double[,] Pabs, double[,] GUE, double[,] Paux_pc, double[,] COR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge, ref double[,] Matrice_Puissance_Auxi_Pleine_Charge, int lChoix_Temps_Aval, int lChoix_Temps_Amont)
        {

            // GUE ratios. Column 3 rises from the pivot row upward through GUE340, GUE230 and
            // GUE130. Columns 2, 1 and 0 fall leftward through GUE240, GUE140 and GUE040. Column 4
            // rises through GUE440.
            double air_eau_Ch_GUE040 = 0.8;
            double air_eau_Ch_GUE140 = 0.9;
            double air_eau_Ch_GUE240 = 0.9;
            double air_eau_Ch_GUE440 = 1.1;

            // Absorbed power rises leftward from column 3 by 6% and then 3%, and column 0 equals
            // column 1. air_eau_Ch_Pabs010 is also used to derive column 4 of both power grids.
            double air_eau_Ch_Pabs040 = 1.0;
            double air_eau_Ch_Pabs140 = 1.03;
            double air_eau_Ch_Pabs240 = 1.06;
            double air_eau_Ch_Pabs010 = 1.0;

            double air_eau_Ch_GUE130 = 1.05;
            double air_eau_Ch_GUE230 = 1.05;
            double air_eau_Ch_GUE340 = 1.15;

            double air_eau_Ch_Pabs130 = 1.0;
            double air_eau_Ch_Pabs230 = 1.0;
            double air_eau_Ch_Pabs340 = 1.0;

            // Every auxiliary ratio is 1.0. Pabs243 and Pabs143 serve both the column 3 walk and
            // the row walk, so every auxiliary cell ends up copying its source.
            double air_eau_Ch_Pabs013 = 1.0;
            double air_eau_Ch_Pabs143 = 1.0;
            double air_eau_Ch_Pabs243 = 1.0;
            double air_eau_Ch_Pabs343 = 1.0;
            double air_eau_Ch_Pabs043 = 1.0;
            
            // These fixed axes are returned via ref and give 5x5 grids. Rows follow the downstream
            // values and columns the upstream values.
            Val_Temp_Amont = new double[] {-15.0, -7.0, 2.0, 7.0, 20.0 };
            Val_Temp_Aval = new double[] { 30.0, 35.0, 45.0, 50.0, 60.0 };

            int NombreTempC_amont= Val_Temp_Amont.Length;

            int NombreTempC_Aval= Val_Temp_Aval.Length; 

            Matrice_Performances = new double[NombreTempC_Aval, NombreTempC_amont];
            Matrice_Puissance_Absorbee_Pleine_Charge= new double[NombreTempC_Aval, NombreTempC_amont];
            Matrice_Puissance_Auxi_Pleine_Charge= new double[NombreTempC_Aval, NombreTempC_amont];

            // The same exact-shape checks as in the method above, now against 5x5.
            if (Statut_Donnee == 1)
            {
                if (GUE.GetLength(0)!= NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (GUE.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des performances doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(0) != NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Pabs.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(0) != NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (COR.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(0) != NombreTempC_Aval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NombreTempC_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22");
                }
                if (Paux_pc.GetLength(1) != NombreTempC_amont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NombreTempC_amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22");
                }
            }

            // initiiliation des matrices :
            if (Statut_Donnee == 1)
            {
                // The pivot [4,3] must be non-zero in the supplied Pabs, GUE and Paux_pc, since
                // all defaults grow from it.
                if (Pabs[4, 3] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }
                if (GUE[4, 3] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                }
                if (Paux_pc[4, 3] == 0)
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle");
                }

                // Base lists come from extractTemps_Aval_ECS and extractTemps_Amont_Air_Exterieur.
                // Each matrix is checked against them exactly as in the method above.
                double[] Val_Temp_Aval_Base = extractTemps_Aval_ECS(lChoix_Temps_Aval);
                double[] Val_Temp_Amont_Base = extractTemps_Amont_Air_Exterieur(lChoix_Temps_Amont);

                if (!checkValeursDefauts(GUE, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles");
                }
                if(!checkValeursDefauts(Pabs, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles");
                }
                if(!checkValeursDefauts(COR, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles");
                }
                if(!checkValeursDefauts(Paux_pc, Val_Temp_Aval, Val_Temp_Amont, Val_Temp_Aval_Base, Val_Temp_Amont_Base))
                {
                    throw new InputDataException("Générateur: " + Name + ", certaines valeurs de la matrice Paux_pc en dehors de celles nécessaires ne sont pas nulles");
                }


                // Copied in kW, before any COR adjustment or scaling.
                for (int i = 0; i < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Pabs[i, j];
                    }
                }
                for (int i = 0; i < Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Performances.GetLength(1); j++)
                    {
                        Matrice_Performances[i, j] = GUE[i, j];
                    }
                }
                for (int i = 0; i < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                    {
                        Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Paux_pc[i, j];
                    }
                }
                // A COR code of 2 cuts performance by 10% before fill-in, for example 2.0 becomes
                // 1.8. A code other than 1 or 2 throws only where the performance cell is
                // non-zero, so code 0 beside an empty cell passes.
                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            Matrice_Performances[i, j] = Matrice_Performances[i, j] * 0.9;
                        }
                        else if (COR[i,j] != 1 && Matrice_Performances[i, j] != 0)
                        {
                            {
                                throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                            }
                        }
                    }
                }

                for (int i = 0; i < COR.GetLength(0); i++)
                {
                    for (int j = 0; j < COR.GetLength(1); j++)
                    {
                        if (COR[i, j] == 2)
                        {
                            // The same 10% cut applies to supplied auxiliary power, while absorbed
                            // power keeps its supplied values.
                            Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 0.9;
                        }
                        else if (COR[i,j] != 1 && Matrice_Puissance_Auxi_Pleine_Charge[i, j] != 0)
                        {
                            throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2");
                        }
                    }
                }
            }
            else if (Statut_Donnee == 2)

            {
                // puissance absorbée :
                if (Val_Pabs != 0)        // Val_Pabs = Pabs[4,3] donné par Section,6
                    Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Val_Pabs;
                else
                {
                    throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle");
                }

                // GUE :
                if (Statut_GUE_Pivot == 1)
                {
                    if (Val_GUE == 0)       // Val_GUE = GUE[4,3] donné par Section,6
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice  des performances est nulle");
                    }
                    // 80% derating with a cap, as above. Val_GUE 1.25 with a cap of 1.5 gives
                    // min(1.0, 1.5) = 1.0.
                    Matrice_Performances[4,3] = Math.Min(0.8 * Val_GUE, GUE_util_max);
                }
                else 
                {
                    Matrice_Performances[4, 3] = 0.8 * GUE_util_max;
                }

                // puissance auxiliares :
                if (Statut_Paux_Pivot == 1)
                {
                    if (Val_Paux_pc == 0)
                    {
                        throw new InputDataException("Générateur: " + Name + ", La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle");
                    }
                    // The floor here is 4.16% of Val_Pabs. Val_Paux_pc 0.2 with Val_Pabs 10 gives
                    // max(0.24, 0.416) = 0.416.
                    Matrice_Puissance_Auxi_Pleine_Charge[4,3]= Math.Max(1.2 * Val_Paux_pc, 0.0416 * Val_Pabs);
                }
                else 
                {
                    // The default is the larger of 0.5 and 5% of Val_Pabs. Val_Pabs 20 gives 1.0,
                    // which becomes 1000 after scaling.
                    Matrice_Puissance_Auxi_Pleine_Charge[4,3]= Math.Max(0.5, 0.05 * Val_Pabs);
                }
            }

            if (Matrice_Performances[3, 3] == 0)
            {
                // Column 3 is walked upward from the pivot. With pivot 1.0, row 3 is 1.15, row 2
                // is 1.2075, row 1 is 1.267875, and row 0 copies row 1. A supplied value in column
                // 3 becomes the base for the rows above it.
                Matrice_Performances[3, 3] = Matrice_Performances[4, 3] * air_eau_Ch_GUE340;
            }
            if (Matrice_Performances[2, 3] == 0)
            {
                Matrice_Performances[2, 3] = Matrice_Performances[3, 3] * air_eau_Ch_GUE230;
            }
            if (Matrice_Performances[1, 3] == 0)
            {
                Matrice_Performances[1, 3] = Matrice_Performances[2, 3] * air_eau_Ch_GUE130;
            }
            if (Matrice_Performances[0, 3] == 0)
            {
                Matrice_Performances[0, 3] = Matrice_Performances[1, 3];
            }
            // Each row then falls leftward by x0.9, x0.9 and x0.8, and rises 10% into column 4.
            // Rows 0 and 1 are the exception: their column 4 copies column 3, set on the first
            // pass. With pivot 1.0, row 4 becomes 0.648, 0.81, 0.9, 1.0, 1.1.
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                if (Matrice_Performances[i, 2] == 0)
                {
                    Matrice_Performances[i, 2] = Matrice_Performances[i, 3] * air_eau_Ch_GUE240;
                }
                if (Matrice_Performances[i, 1] == 0)
                {
                    Matrice_Performances[i, 1] = Matrice_Performances[i, 2] * air_eau_Ch_GUE140;
                }
                if (Matrice_Performances[i, 0] == 0)
                {
                    Matrice_Performances[i, 0] = Matrice_Performances[i, 1] * air_eau_Ch_GUE040;
                }
                if (Matrice_Performances[0, 4] == 0)
                {
                    Matrice_Performances[0, 4] = Matrice_Performances[0, 3];
                }
                if (Matrice_Performances[1, 4] == 0)
                {
                    Matrice_Performances[1, 4] = Matrice_Performances[1, 3];
                }
                if (Matrice_Performances[i, 4] == 0)
                {
                    Matrice_Performances[i, 4] = Matrice_Performances[i, 3] * air_eau_Ch_GUE440;
                }
            }

            if (Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
            {
                // Column 3 copies the pivot upward, since all these ratios are 1.0. Rows then grow
                // leftward by 6% and 3%, column 0 equals column 1, and column 4 equals column 3. A
                // pivot of 10 gives every row 10.918, 10.918, 10.6, 10, 10.
                Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * air_eau_Ch_Pabs340;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * air_eau_Ch_Pabs230;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * air_eau_Ch_Pabs130;
            }
            if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
            }
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * air_eau_Ch_Pabs240;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * air_eau_Ch_Pabs140;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * air_eau_Ch_Pabs040;
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[0, 4] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[0, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[0, 3];
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[1, 4] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[1, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                }
                if (Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                {
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * air_eau_Ch_Pabs010;
                }
            }

            // unité W à partir de KW :
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                for (int j = 0; j < NombreTempC_amont; j++)
                {
                    // Applied after fill-in to every cell, so 10.918 becomes 10918.
                    Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000;
                }
            }

            // remplissage des matrices puissance auxiliares :
            if (Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
            {
                // The same pattern as absorbed power, but all ratios are 1.0. Column 4 has no
                // separate copy for rows 0 and 1; the general rule gives them column 3's value
                // anyway.
                Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Matrice_Puissance_Auxi_Pleine_Charge[4, 3] * air_eau_Ch_Pabs343;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[2 ,3] = Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * air_eau_Ch_Pabs243;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[1, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * air_eau_Ch_Pabs143;
            }
            if (Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
            {
                Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * air_eau_Ch_Pabs013;
            }
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * air_eau_Ch_Pabs243;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * air_eau_Ch_Pabs143;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * air_eau_Ch_Pabs043;
                }
                if (Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                {
                    Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * air_eau_Ch_Pabs010;
                }
            }

            // unité W à partir de KW :
            for (int i = 0; i < NombreTempC_Aval; i++)
            {
                for (int j = 0; j < NombreTempC_amont; j++)
                {
                    // The final scaling. In mode 2, only the pivot is set and every cell copies
                    // it, so a pivot of 0.5 ends as 500 throughout.
                    Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000;
                }
            }
        }

    }
}
