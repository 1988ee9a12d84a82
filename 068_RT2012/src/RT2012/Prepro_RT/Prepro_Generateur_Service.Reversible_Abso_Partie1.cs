/*
 * Converts electric and gas-absorption heat-pump input records into the engine's generator
 * objects, filling the matrices and scalars that the engine expects.
 * Create_Matrices_Pac_air_exterieur_eau_Fr fixes a 5×5 temperature grid, has
 * InitializeMatriceCOMETHData allocate the matrices and check their sizes, then takes either the
 * measured matrices or a single pivot value. Every empty cell is then derived from the pivot cell
 * [1,3] through fixed ratios. Create_Generateur_Thermodynamique_Reversible joins a heating and a
 * cooling sub-generator into one reversible unit and checks that its category matches its system
 * type. Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1 copies an absorption unit's
 * fields and sets mode-dependent defaults.
 */
using System;
using System.Linq;
using System.Xml.XPath;
using System.Xml.Schema;
using RT2012.Entree;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Fills the cooling matrices of an outdoor-air/water heat pump and returns the fixed base
        /// COP (always 2.5). Rows follow the downstream temperatures and columns the upstream ones,
        /// and [1,3] is the pivot cell (downstream 9.5, upstream 35). Measured data is copied and
        /// non-zero cells are kept as given; zero cells are derived from the pivot. Example with no
        /// measured data, Val_Pabs = 3 and no declared COP: the pivot COP is 0.8 × 2.5 = 2.0, so
        /// Pn_Gen = 3 × 2.0 × 1000 = 6000.
        /// </summary>
        private double Create_Matrices_Pac_air_exterieur_eau_Fr(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement lCOMETH_Data_Generateur_Thermodynamique)
        {
            // Upper bound on the pivot COP and the default it falls back to. It is also the
            // method's return value.
            double lCopBase = 2.5;
            // Ratios applied to the pivot COP to fill column 3 of the performance matrix for rows
            // 3, 2 and 4.
            double lCopBasFroid_Fr = 1.15;
            double lCopMoyFroid_Fr = 1.075;
            double lCopHautFroid_Fr = 1.225;

            // Ratio for performance cell [0,3]. With a pivot COP of 2.0 that cell becomes 1.8.
            double lCopMoyMoy_Fr = 0.90;
            // Column ratios applied to each row's column-3 COP: columns 2, 1 and 0 in that order.
            // With a row COP of 2.0 they give 2.4, 2.8 and 3.2.
            double lCopBasMoy_Fr = 1.20;
            double lCopMoyChaud_Fr = 1.40;
            double lCopBasChaud_Fr = 1.60;

            // Despite its prefix, this ratio fills column 4 of the performance matrix, not the
            // power matrix. A row COP of 2.0 gives 1.6.
            double lPabsFonctCompactFroid = 0.80;

            // Column ratios for the absorbed-power matrix, applied to each row's column-3 value:
            // columns 2, 1, 0 and 4 in that order.
            double lPabsMoyMoy = 1.10;
            double lPabsMoyChaud = 1.20;
            double lPabsBasMoy = 1.30;
            double lPabsBasChaud = 0.90;

            // Ratios that fill column 3 of the absorbed-power matrix for rows 3, 2 and 4, taken
            // from the pivot power.
            double lPabsBasMoy_Fr = 1.11;
            double lPabsMoyFroid_Fr = 1.055;
            double lPabsBasFroid_Fr = 1.165;

            // Ratio for power cell [0,3]. A pivot of 3 gives 2.835.
            double lPabsMoyMoy_Fr = 0.945;

            // Both grids must be set before InitializeMatriceCOMETHData, because it sizes the
            // matrices from the lengths of these arrays (5 × 5 here).
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };

            // Allocates zero-filled matrices. With measured data it also throws unless
            // Performance, Pabs and COR are each 5 × 5.
            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, lCOMETH_Data_Generateur_Thermodynamique);

            // Any status other than the two handled here leaves both matrices at zero. Pabs_Nom is
            // then not set, and Pn_Gen and every derived cell come out as 0.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {

                // The pivot power must be non-zero. It is the base for every derived cell of the
                // power matrix.
                if ((aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0))
                {
                    // Pabs_Nom gets the pivot scaled by 1000, the same factor later applied to the
                    // whole power matrix.
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                }

                if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0)
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                }

                // The declared measurement temperatures are cast to int and turned by the helper
                // into index arrays. The checks below use them.
                double[] lIndexTempMesAval = new Outils_Prepro_Generateur().extractTemps_Aval_Air_Eau_Fr((int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr);
                double[] lIndexTempMesAmont = new Outils_Prepro_Generateur().extractTemps_Amont_Air_Eau_Fr((int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr);

                // Each of the three input matrices is checked against the grid and the measurement
                // indices. A failed check throws the error saying that cells outside the required
                // ones are non-zero.
                if (!new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lIndexTempMesAval, lIndexTempMesAmont)) throw new InputDataException("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                if (!new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lIndexTempMesAval, lIndexTempMesAmont)) throw new InputDataException("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);
                if (!new Outils_Prepro_Generateur().checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lIndexTempMesAval, lIndexTempMesAmont)) throw new InputDataException("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                // Copies every measured power cell. Bounds come from the allocated matrix, which
                // the size checks have made the same as Pabs.
                for (int index = 0; index < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); index++)
                {
                    for (int index2 = 0; index2 < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); index2++)
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[index, index2] = aRT_Generateur_Thermodynamique.Pabs[index, index2];
                }

                for (int index = 0; index < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(0); index++)
                {
                    for (int index2 = 0; index2 < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(1); index2++)
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[index, index2] = aRT_Generateur_Thermodynamique.Performance[index, index2];
                }

                // Applies the COR factors to the copied COPs before any gap filling. Derived cells
                // therefore start from the corrected pivot.
                AppliqueCorrectionSiNonCertifie(lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances, aRT_Generateur_Thermodynamique);
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
            {
                // Without measured data only the pivot cell is set. All other cells stay zero, so
                // the fills below derive every one of them.
                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                }
                else
                {
                    throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                }

                // A declared COP is reduced by 20% and capped at the base. For example, 4 gives
                // min(3.2, 2.5) = 2.5, and 2.5 gives 2.0. Without a declared value the pivot is
                // 0.8 × 2.5 = 2.0.
                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                {
                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                    {
                        throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                    }
                    else
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, lCopBase);
                }
                else
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = 0.8 * lCopBase;
            }

            // Computed before the gap filling and before the ×1000 scaling, so it uses the raw
            // pivot power. The result is the pivot power times the pivot COP, times 1000.
            lCOMETH_Data_Generateur_Thermodynamique.Pn_Gen = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * 1000;

            // Column 3 has to be complete before the row loop, because every other column of a row
            // is derived from that row's column-3 value. Only zero cells are overwritten.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCopMoyMoy_Fr;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCopMoyFroid_Fr;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCopBasFroid_Fr;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCopHautFroid_Fr;

            // For each row, fills zero cells in columns 1, 2, 4 and 0 from column 3. Example: a
            // row COP of 2.0 gives 2.8, 2.4, 1.6 and 3.2.
            for (int iAval = 0; iAval < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; iAval++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 1] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 3] * lCopMoyChaud_Fr;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 2] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 3] * lCopBasMoy_Fr;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 4] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 3] * lPabsFonctCompactFroid;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 0] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[iAval, 3] * lCopBasChaud_Fr;
            }

            // Same two-step fill for absorbed power: column 3 from the pivot first, then the other
            // columns from each row's column 3. A pivot of 3 gives [2,3] = 3.165.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabsMoyMoy_Fr;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabsMoyFroid_Fr;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabsBasMoy_Fr;
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabsBasFroid_Fr;

            // Example for a row with column 3 = 3: columns 1, 2, 4 and 0 become 3.6, 3.3, 2.7 and
            // 3.9.
            for (int iAval = 0; iAval < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; iAval++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 1] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 3] * lPabsMoyChaud;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 2] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 3] * lPabsMoyMoy;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 4] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 3] * lPabsBasChaud;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 0] == 0)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, 3] * lPabsBasMoy;
            }

            // Scaling must come last. The ratio fills above work on the unscaled values, and
            // Pn_Gen was already computed from them.
            for (int iAval = 0; iAval < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; iAval++)
            {
                for (int iAmont = 0; iAmont < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont; iAmont++)
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[iAval, iAmont] *= 1000;
            }

            return lCopBase;
        }

        /// <summary>
        /// Builds a reversible generator from its heating and cooling sub-generators. The fields
        /// shared by both come from the parent record, and some settings are fixed: electricity,
        /// Pn_Gen 0, Ret_Gnr 0.6, and heating and cooling duty. Category and system type are
        /// checked only after the sub-generators are built, so errors from their own conversion
        /// come up first.
        /// </summary>
        private COMETH.COMETH_Data_Generateur Create_Generateur_Thermodynamique_Reversible(RT_Data_Generateur_Thermodynamique_Elec_Autre aT_Data_Generateur_Thermodynamique_Reversible)
        {
            COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT.COMETH_Data_Generateur_Thermodynamique_Elec_Reversible lCOMETH_Generateur_Thermodynamique_Reversible = new COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT.COMETH_Data_Generateur_Thermodynamique_Elec_Reversible();

            // The results are cast to the heating and cooling types. A sub-generator of another
            // type makes the cast throw an InvalidCastException.
            lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage = (COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);
            lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement = (COMETH.COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);

            lCOMETH_Generateur_Thermodynamique_Reversible.Id_type = (RT2012.Extensions.E_Generateur)aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;
            // The downstream fluid is taken from the heating sub-generator, not from the parent
            // record.
            lCOMETH_Generateur_Thermodynamique_Reversible.Id_Fl_Aval = lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            lCOMETH_Generateur_Thermodynamique_Reversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Generateur_Thermodynamique_Reversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            lCOMETH_Generateur_Thermodynamique_Reversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            lCOMETH_Generateur_Thermodynamique_Reversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            lCOMETH_Generateur_Thermodynamique_Reversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            lCOMETH_Generateur_Thermodynamique_Reversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;

            lCOMETH_Generateur_Thermodynamique_Reversible.Id_En_Gen = RT_Types_Energies.Electricite;
            lCOMETH_Generateur_Thermodynamique_Reversible.Pn_Gen = 0;
            lCOMETH_Generateur_Thermodynamique_Reversible.Ret_Gnr = 0.6;
            lCOMETH_Generateur_Thermodynamique_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;

            // Two downstream temperatures are kept: the cooling side's first value and the heating
            // side's last value. For the cooling grid built above, the first value is 4.
            lCOMETH_Generateur_Thermodynamique_Reversible.Val_Temp_Aval = new double[] { lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Val_Temp_Aval[lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            lCOMETH_Generateur_Thermodynamique_Reversible.Nb_Temp_Aval = 2;

            // The parent's Rdim is written over whatever the sub-generators received when they
            // were built.
            lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            // A water-loop category requires the water-loop/air system type, and any other
            // category forbids it. Both cases throw with the expected enum number in the message.
            if (aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Sour_Boucle_Eau)
            {
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo != E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
                {
                    throw new InputDataException("Dans le cas d'un générateur thermodynamique sur boucle d'eau, le type de système thermodynamique doit être " + ((int)E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air) + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
                }
            }
            else
            {
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
                {
                    throw new InputDataException("Le générateur n'est pas sur boucle d'eau, le type de système thermodynamique ne peut donc pas être " + ((int)E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air) + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
                }
            }

            return lCOMETH_Generateur_Thermodynamique_Reversible;
        }

        /// <summary>
        /// Sizes both engine matrices from the temperature grids already stored on the target, so
        /// those grids must be set before the call. Rows follow downstream temperatures and columns
        /// upstream ones. New arrays are zero-filled, and later fills rely on zero meaning "not
        /// given".
        /// </summary>
        private void InitializeMatriceCOMETHData(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT.COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            int lNbTempAmont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int lNbTempAval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = lNbTempAmont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = lNbTempAval;

            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[lNbTempAval, lNbTempAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[lNbTempAval, lNbTempAmont];

            // Only measured data carries input matrices, so their dimensions are checked only for
            // that status. Each mismatch throws and names the offending field.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != lNbTempAval) throw new InputDataException("La matrice des performances doit avoir " + lNbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != lNbTempAmont) throw new InputDataException("La matrice des performances doit avoir " + lNbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != lNbTempAval) throw new InputDataException("La matrice des puissances absorbées doit avoir " + lNbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != lNbTempAmont) throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + lNbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");
                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != lNbTempAval) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != lNbTempAmont) throw new InputDataException("La matrice des indiateurs de certification doit avoir " + lNbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
            }
        }

        /// <summary>
        /// Uses the COR matrix to adjust a copied COP matrix in place. A cell marked 2 is reduced
        /// by 10% (3.0 becomes 2.7) and a cell marked 1 is kept. Any other marker throws only when
        /// its COP is non-zero, so empty cells may hold any marker. Bounds come from COR, which
        /// must not be larger than aCop; the size checks in InitializeMatriceCOMETHData make them
        /// equal.
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie(double[,] aCop, RT_Data_Generateur_Thermodynamique_Elec_NonReversible aGenerateurThermo)
        {
            for (int index = 0; index < aGenerateurThermo.COR.GetLength(0); index++)
            {
                for (int index2 = 0; index2 < aGenerateurThermo.COR.GetLength(1); index2++)
                {
                    if (aGenerateurThermo.COR[index, index2] == 2)
                        aCop[index, index2] = aCop[index, index2] * 0.9;
                    else if (aGenerateurThermo.COR[index, index2] != 1 && aCop[index, index2] != 0)
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                }
            }
        }

        /// <summary>
        /// Copies an absorption gas generator's record into the engine object and derives its
        /// mode-dependent parameters. The order matters: fields are copied first, then defaults may
        /// overwrite LRcontmin, CCP_LRcontmin, Paux0 and Pertes_40deg, and a burner in on/off
        /// cycling has the last word on the two LRcontmin fields. Fields a branch does not set keep
        /// whatever the target already held.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique, COMETH.COMETH_Data_Generateur_Thermodynamique_AbsoGaz_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;
            aData_Generateur_Thermodynamique.Id_type = E_Generateur.PAC_A_Absorption;
            aData_Generateur_Thermodynamique.Id_En_Gen = RT_Types_Energies.Gaz;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            aData_Generateur_Thermodynamique.Type_Lim_T = (RT2012.Extensions.E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0;
            aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg;
            // The input value is divided by 100, so 85 becomes 0.85.
            aData_Generateur_Thermodynamique.Rdt_Comp = aRT_Generateur_Thermodynamique.Rdt_Comp / 100;
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;
            aData_Generateur_Thermodynamique.Idpriorite_Ecs = aRT_Generateur_Thermodynamique.Idpriorite_Ecs;

            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

            // If the burner mode is left as default, the unit is taken to cycle on and off. That
            // choice later forces both LRcontmin fields to 1.
            if (aRT_Generateur_Thermodynamique.Statut_Bruleur == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur;
            else
                aData_Generateur_Thermodynamique.Fonctionnement_Bruleur = aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur;

            // The flue-gas exchanger flag is only set in heating or domestic hot water mode. In
            // cooling mode it keeps its prior value.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Statut_Echangeur == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = false;
                else
                    aData_Generateur_Thermodynamique.EchangeurEauFumees = (aRT_Generateur_Thermodynamique.Echangeur_Eau_Ch_Fumee == RT_Oui_Non.Oui) ? true : false;
            }

            // Dfou0 depends on the emitter type in heating or cooling mode and is fixed at 26 in
            // hot-water mode. An emitter that matches none of the tests leaves Dfou0 unchanged.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage
                || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                aData_Generateur_Thermodynamique.Dfou0 = 26;
            }

            // Deq depends on the mode and the absorption system type, with a fallback value for
            // each mode. For example, heating with either air/water GAHP type gives 0.5, and any
            // other heating type gives 1.3.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique || aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch == E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature)
                    aData_Generateur_Thermodynamique.Deq = 0.5;
                else
                    aData_Generateur_Thermodynamique.Deq = 1.3;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr == E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau)
                    aData_Generateur_Thermodynamique.Deq = 0.5;
                else
                    aData_Generateur_Thermodynamique.Deq = 1.5;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                if (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs == E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature)
                    aData_Generateur_Thermodynamique.Deq = 2.1;
                else
                    aData_Generateur_Thermodynamique.Deq = 2.9;
            }

            // With default values, the copied figures are made less favourable: LRcontmin rises by
            // 0.1 (0.5 becomes 0.6), and CCP_LRcontmin falls by 10%. Paux0 and Pertes_40deg rise
            // by 10%.
            if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + 0.1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * 0.9;
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1.1;
                aData_Generateur_Thermodynamique.Pertes_40deg = aRT_Generateur_Thermodynamique.Pertes_40deg * 1.1;
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Autres_Donnees == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
            {
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    else
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;

                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    else
                        aData_Generateur_Thermodynamique.LRcontmin = 0.7;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.9;
                }
                else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                {
                    if (aRT_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
                        aData_Generateur_Thermodynamique.LRcontmin = 1;
                    else
                        aData_Generateur_Thermodynamique.LRcontmin = 0.65;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = 0.75;
                }
            }

            // Runs last, so on/off cycling overrides any LRcontmin or CCP_LRcontmin set above,
            // including the default-value adjustments.
            if (aData_Generateur_Thermodynamique.Fonctionnement_Bruleur == E_Fonctionnement_Bruleur.Fonctionnement_cycles_marche_arret_bruleur)
            {
                aData_Generateur_Thermodynamique.LRcontmin = 1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
            }
        }
    }
}
