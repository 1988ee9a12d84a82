/*
 * Converts RE2020 thermodynamic generator inputs into COMETH generator data within the partial
 * Prepro_Generateur_Service class. One method fills the performance and full-load absorbed-power
 * matrices of a cooling heat pump, starting from either certified matrices or a single entered
 * pivot value. Every cell that is still zero is then derived from that pivot by fixed ratios. Two
 * other methods build composite generators, one reversible heating/cooling and one
 * heating/hot-water double service. Each builds its sub-generators through
 * Create_Generateur_Thermodynamique and then copies identity, priority and sizing fields onto the
 * parent. Invalid input raises InputDataException, which carries the RT object.
 */
using RE2020.Entree;
using RE2020.Entree.Gen;
using System;
using COMETH.Data.Entree.Gen.Data_Generateur.Stockage;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chaud;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Chauffage;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Ecs;
using COMETH.Data.Entree.Gen.Enum.Generateur.Generateur_Thermodynamique;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.Linq;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Notice_MOA;
using COMETH.Data.Entree.Gen.Data_Generateur.Stockage.Notice_MOA;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Fr;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Refroidissement;
using COMETH.Data.Entree.Gen.Enum.Generateur.Emetteur.Generalite;
using COMETH.Data.Entree.Gen.Enum.Generateur.Generateur_Thermodynamique.Eau_Eau.Echangeur;
using COMETH.Data.Entree.Sys.Enum.Batiment_Fonctionnel;
using COMETH.Data.Entree.Sys.Enum.Conso_Utile;
using COMETH.Data.Entree.Sys.Enum.Distribution.circulateur;
using COMETH.Data.Entree.Sys.Enum.Distribution.Diagramme;
using COMETH.Data.Entree.Sys.Enum.Fluide_Caloporteur.Diagramme;
using COMETH.Data.Entree.CommonData.Enum.Calcul;
using COMETH.Data.Entree.HorairesTemperature;
using COMETH.Data.Entree.HorairesTemperature.Enum;
using COMETH.Data.Entree.Inter.Interface_Generateur_Stockage;
using COMETH.Data.Entree.Sys.Ltb;
using COMETH.Data.Entree.Sys.Enum.Vectorisation;
using COMETH.Data.Entree.Sys.Vectorisation_Services;
using COMETH.Data.Entree.Gen.Data_Generateur.Notice_MOA.Systeme.Abstrait;
using COMETH.Data.Entree.Gen.Enum.Generateur.Generateur_Mixte;
using COMETH.Data.Entree.Gen.Enum.Generateur.Generateur_Transformateur;
using COMETH.Data.Entree.Gen.Enum.Generateur.Generateur_Vecteur;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Fills lCOMETH_Data_Generateur_Thermodynamique in place. The pivot cell [1,3] of each
        /// matrix is set from the certified matrices or from the entered scalars. All zero cells
        /// are then derived from the pivot, and the absorbed-power matrix is scaled by 1000.
        /// Whatever the input, the method returns the fixed constant 2.5.
        /// </summary>
        private double Create_Matrices_Pac_air_exterieur_eau_Fr(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement lCOMETH_Data_Generateur_Thermodynamique)
        {
            // Ratios applied to the pivot cell [1,3] and to each row's column 3.
            // Data_PAC_EAU_AIR_cop_75_FR is both the cap on a declared COP and the base of the
            // default COP.
            double Data_PAC_EAU_AIR_cop_75_FR = 2.5;
            double Data_PAC_EAU_AIR_eer_72_FR = 1.15;
            double Data_PAC_EAU_AIR_eer_77_FR = 1.075;
            double Data_PAC_EAU_AIR_eer_82_FR = 1.225;
            double Data_PAC_EAU_AIR_eer_61_FR = 0.9;
            double Data_PAC_EAU_AIR_eer_71_FR = 1.2;
            double Data_PAC_EAU_AIR_eer_81_FR = 1.4;
            double Data_PAC_EAU_AIR_eer_91_FR = 1.6;
            double Data_PAC_EAU_AIR_eer_60_FR = 0.8;
            double Data_PAC_EAU_AIR_eer_70_FR = 1.1;
            double Data_PAC_EAU_AIR_eer_80_FR = 1.2;
            double Data_PAC_EAU_AIR_eer_90_FR = 1.3;
            double Data_PAC_EAU_AIR_pabs_61_FR = 0.9;
            double Data_PAC_EAU_AIR_pabs_72_FR = 1.11;
            double Data_PAC_EAU_AIR_pabs_77_FR = 1.055;
            double Data_PAC_EAU_AIR_pabs_82_FR = 1.165;
            double Data_PAC_EAU_AIR_pabs_60_FR = 0.945;
            
            // These grids are assigned before InitializeMatriceCOMETHData and the
            // checkValeursDefauts calls, which receive them. Per the loop comments, rows follow
            // Val_Temp_Aval and columns follow Val_Temp_Amont, so pivot [1,3] lies at 9.5
            // downstream and 35 upstream.
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont = new double[] { 5.0, 15.0, 25.0, 35.0, 45.0 };
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[] { 4.0, 9.5, 15.0, 20.5, 26.0 };

            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, lCOMETH_Data_Generateur_Thermodynamique);

            //Données certifiées
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Certifie)
            {
                // The certified path needs a non-zero absorbed-power pivot. Pabs_Nom is that pivot
                // times 1000, so 2.2 gives 2200.
                if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;

                }
                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                // The performance pivot is checked too, before the zero-pattern checks below,
                // because every default fill multiplies from it.
                if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                // Casting to int truncates toward zero, so an entered 7.9 becomes 7 before the
                // temperature lists are extracted.
                int TeauFr = (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr;
                int TeauEc = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr;
                double[] Outil_Temp_Aval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Eau_Fr(TeauFr);
                double[] Outil_Temp_Amont = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Eau_Fr(TeauEc);
                // Each of Performance, Pabs and COR must be zero outside the cells that the two
                // extracted temperature lists mark as needed; otherwise input is rejected. COR is
                // only validated here and is not copied.
                if (!new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, Outil_Temp_Aval, Outil_Temp_Amont)) throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                if (!new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, Outil_Temp_Aval, Outil_Temp_Amont)) throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                if (!new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, Outil_Temp_Aval, Outil_Temp_Amont)) throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                // Copies the certified Pabs cell by cell. The bounds come from the target matrix,
                // so a smaller source array throws IndexOutOfRangeException. Values are copied
                // unscaled because the whole matrix is multiplied by 1000 at the end.
                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++) //Val_Temp_Aval
                {
                    for (int a = 0; a < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); a++)//  Val_Temp_Amont
                    {
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, a] = aRT_Generateur_Thermodynamique.Pabs[i, a];
                    }
                }
                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(0); i++)//Matrice_Performances
                {
                    for (int a = 0; a < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(1); a++)
                    {
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, a] = aRT_Generateur_Thermodynamique.Performance[i, a];
                    }
                }

                AppliqueCorrectionSiNonCertifie(lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances, aRT_Generateur_Thermodynamique);
            }

            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Saisi)
            {
                // The entered path provides only scalar pivots. Every other cell keeps whatever
                // InitializeMatriceCOMETHData left there until the zero-filling below.
                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                    // The raw value is stored without the 1000 factor applied to Pabs_Nom, because
                    // the final loop scales the whole matrix once.
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                }

                else throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                // A declared COP is derated by 0.8 and capped at 2.5. Val_Cop 4 gives min(3.2,
                // 2.5) = 2.5, and Val_Cop 3 gives 2.4.
                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0) throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, Data_PAC_EAU_AIR_cop_75_FR);
                }

                //Cas par défaut
                else lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = 0.8 * Data_PAC_EAU_AIR_cop_75_FR;
            }

            // Computed from both pivots before the absorbed-power matrix is scaled, hence the
            // explicit factor of 1000. A Pabs pivot of 2 and a performance of 2.0 give 4000.
            lCOMETH_Data_Generateur_Thermodynamique.Pn_Gen = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * 1000;




            // Fills column 3 of rows 0, 2, 3 and 4 from the pivot. This must run before the row
            // loop, which derives every other column from column 3. Only zero cells change, so
            // certified non-zero values survive. With a pivot of 2.0, [0,3] becomes 1.8 and [4,3]
            // becomes 2.45.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * Data_PAC_EAU_AIR_eer_61_FR;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * Data_PAC_EAU_AIR_eer_77_FR;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * Data_PAC_EAU_AIR_eer_72_FR;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * Data_PAC_EAU_AIR_eer_82_FR;

            // Derives columns 0, 1, 2 and 4 of each row from that row's column 3. Row 1 uses the
            // pivot directly. With [0,3] = 1.8, [0,0] becomes 2.88 and [0,1] becomes 2.52, unless
            // they are already non-zero.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 1] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * Data_PAC_EAU_AIR_eer_81_FR;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 2] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * Data_PAC_EAU_AIR_eer_71_FR;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 4] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * Data_PAC_EAU_AIR_eer_60_FR;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 0] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * Data_PAC_EAU_AIR_eer_91_FR;
            }

            // Same two-step fill for absorbed power: column 3 comes from the pivot first, then the
            // row loop uses it. A pivot of 2 gives [0,3] = 1.89 and [2,3] = 2.11.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Data_PAC_EAU_AIR_pabs_60_FR;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Data_PAC_EAU_AIR_pabs_77_FR;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Data_PAC_EAU_AIR_pabs_72_FR;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Data_PAC_EAU_AIR_pabs_82_FR;

            // Row-wise fill of the other absorbed-power columns from each row's column 3. These
            // values are still unscaled at this point.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Data_PAC_EAU_AIR_eer_80_FR;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Data_PAC_EAU_AIR_eer_70_FR;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Data_PAC_EAU_AIR_pabs_61_FR;
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Data_PAC_EAU_AIR_eer_90_FR;
            }

            //Le prépro a utilisé des valeurs sans unité pour déterminer les performances.
            for (int b = 0; b < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; b++)//Val_Temp_Aval
            {
                // Each absorbed-power cell is multiplied by 1000 exactly once, including copied
                // certified values, so 1.89 becomes 1890. Matrice_Performances stays
                // dimensionless.
                for (int a = 0; a < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont; a++)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[b, a] *= 1000;
                }
            }

            // The returned value is the constant ceiling, not the computed pivot.
            return Data_PAC_EAU_AIR_cop_75_FR;
        }


        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Hybride_Sans_Stockage(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage aRT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage)
        {
            return null;
        }

        /// <summary>
        /// Builds a reversible generator from separate heating and cooling sub-generators, then
        /// validates that the category and system type agree. Pn_Gen stays 0 on the parent.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Reversible(RT_Data_Generateur_Thermodynamique_Elec_Autre aT_Data_Generateur_Thermodynamique_Reversible)
        {
            COMETH_Data_Generateur_Thermodynamique_Elec_Reversible aCOMETH_Data_Generateur_Thermodynamique_Reversible = new COMETH_Data_Generateur_Thermodynamique_Elec_Reversible();
            // The explicit casts throw InvalidCastException if Create_Generateur_Thermodynamique
            // returns a different generator type for either sub-entry.
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_type = aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;
            // The downstream fluid is taken from the heating child, so that child must be built
            // first.
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Fl_Aval = aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_En_Gen = E_Id_En_Gen.Electricite;
            // Nominal power is left at 0 on the parent, and Ret_Gnr is fixed at 0.6 regardless of
            // input.
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Pn_Gen = 0.0;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Ret_Gnr = 0.6;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Fonctionnement_Ch_Fr;
            // The two-point downstream grid takes the cooling child's first temperature and the
            // heating child's last one. Both arrays must be non-empty, and Nb_Temp_Aval is set to
            // 2 to match.
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Val_Temp_Aval = new double[] { aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Val_Temp_Aval[aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Nb_Temp_Aval = 2;
            // Rdim is written onto both children after they are built, so parent and children end
            // up with the same value.
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            aCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            // Checks run after the children are built, so errors from a child surface first. The
            // loop-water category requires PAC_Reversible_Eau_Boucle_Air, and any other category
            // forbids it.
            if (aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen ==  E_Generateur.Generateur_Thermodynamique_Reversible)
            {
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo != E_Systeme_Thermodynamique_Electrique_Reversible.PAC_Reversible_Eau_Boucle_Air)
                {
                    throw new InputDataException("Dans le cas d'un générateur thermodynamique sur boucle d'eau, le type de système thermodynamique doit être " + E_Systeme_Thermodynamique_Electrique_Reversible.PAC_Reversible_Eau_Boucle_Air.ToString() + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
                }
            }
            else
            {
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.PAC_Reversible_Eau_Boucle_Air)
                {
                    throw new InputDataException("Le générateur n'est pas sur boucle d'eau, le type de système thermodynamique ne peut donc pas être " + E_Systeme_Thermodynamique_Electrique_Reversible.PAC_Reversible_Eau_Boucle_Air.ToString() + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
                }
            }
            return aCOMETH_Data_Generateur_Thermodynamique_Reversible;
        }

        /// <summary>
        /// Builds a heating/domestic hot water generator from two sub-generators. Unlike the
        /// reversible builder, it performs no category or system-type validation.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Elec_DoubleService(RT_Data_Generateur_Thermodynamique_Elec_DoubleService aT_Data_Generateur_Thermodynamique_Elec_DoubleService)
        {
            COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService = new COMETH_Data_Generateur_Thermodynamique_Elec_DoubleService();
            // The production/storage parent link is copied straight from the RT object.
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Parent_Production_Stockage = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Parent_Production_Stockage;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage);
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs = (COMETH_Data_Generateur_Thermodynamique_Elec_ECS)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs);
            // Id_type is fixed to the double-service category, whereas the reversible builder
            // copies Cat_Gen.
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_type = E_Generateur.Generateur_Thermodynamique_Elec_DoubleService;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fl_Aval = aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Index = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Index;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Name = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Name;
            // The upstream fluid and source come from the RT object itself, while the downstream
            // fluid comes from the heating child.
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fl_Amont = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fl_Amont;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Source_Amont = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Source_Amont;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ch;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ecs = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Idpriorite_Ecs;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_En_Gen = E_Id_En_Gen.Electricite;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Pn_Gen = 0.0;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Ret_Gnr = 0.6;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Fonctionnement_Ch_Ecs;
            // The two-point downstream grid takes the ECS child's first temperature and the
            // heating child's last one. Both arrays must be non-empty.
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Val_Temp_Aval = new double[] { aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs.Val_Temp_Aval[0], aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Val_Temp_Aval[aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Nb_Temp_Aval = 2;
            // Rdim is pushed onto both children after construction, so the three objects share the
            // parent's sizing ratio.
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim;
            aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService.Generateur_Thermo_Ecs.Rdim = aT_Data_Generateur_Thermodynamique_Elec_DoubleService.Rdim;
          
            return aCOMETH_Data_Generateur_Thermodynamique_Elec_DoubleService;
        }

    }


}
