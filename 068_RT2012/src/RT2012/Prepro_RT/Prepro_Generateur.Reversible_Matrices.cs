/*
 * Prepares heat-pump data for the COMETH engine from RT input.
 * Create_Matrices_Pac_air_exterieur_eau_Fr sets a 5×5 temperature grid and calls
 * InitializeMatriceCOMETHData to size the matrices and check input shapes. It then fills the pivot
 * cell [1,3], either from certified matrices (corrected through AppliqueCorrectionSiNonCertifie)
 * or from single simplified values. Remaining zero cells are derived from the pivot by fixed
 * ratios, and absorbed power is converted from kW to W.
 * Create_Generateur_Thermodynamique_Reversible joins a heating and a cooling sub-generator into
 * one reversible generator, copies shared identifiers onto the wrapper and both subs, and rejects
 * a mismatched loop-water category and system type.
 */
#define TRACE
using System;
using System.Linq;

using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Entree.Gen;


using RT2012.Entree;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Algo_RT;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_Generateur
    {
        /// <summary>
        /// Created a data matrix filled with values based on a gross estimate
        /// </summary>
        ///Code en commun Thermo
        private double Create_Matrices_Pac_air_exterieur_eau_Fr(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement lCOMETH_Data_Generateur_Thermodynamique)
        {
            #region Si besoin de creer des matrices de defaut

            // Caps the COP pivot on the simplified path and is also the method's return value; 0.8
            // × 2.5 = 2.0 is the pivot used when no COP is declared.
            double lCopMax_COMETH=2.5;
            // Ratios that scale the pivot cell [1,3]: they fill column 3 of rows 0, 2, 3 and 4,
            // then columns 0, 1, 2 and 4 of each row. The filling steps below set which ratio
            // lands on which cell.
            double lCOP5_sur_COP8 = 1.15, lCOP7_sur_COP8 = 1.075, lCOP10_sur_COP8 = 1.225, lCOP12_sur_COP8 = 0.9, lCOP13_sur_COP8 = 1.2, lCOP14_sur_COP8 = 1.4, lCOP18_sur_COP8 = 1.6, lCOP20_sur_COP8 = 0.8,
                lPabs5_sur_Pabs8 = 1.11, lPabs7_sur_Pabs8 = 1.055, lPabs10_sur_Pabs8 = 1.165, lPabs12_sur_Pabs8 = 0.945,
                lPabs13_sur_Pabs8 = 1.1, lPabs14_sur_Pabs8 = 1.2, lPabs18_sur_Pabs8 = 1.3, lPabs20_sur_Pabs8 = 0.9;

            #endregion

            #region Valeurs temperatures puissances et performances (En RT, cela a deja ete determine)

            // Both axes hold five temperatures, so the matrices built next are 5×5, indexed
            // [downstream row, upstream column].
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
            lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };

            // Must follow the two assignments above, because it reads their lengths to set
            // Nb_Temp_Amont and Nb_Temp_Aval. It allocates zeroed matrices and, for certified
            // data, rejects RT matrices that are not shaped 5×5.
            InitializeMatriceCOMETHData(aRT_Generateur_Thermodynamique, lCOMETH_Data_Generateur_Thermodynamique);

            #region Creation des matrices a partir des valeurs en RT

            // Certified or measured data: the full RT matrices are validated and copied, and cells
            // left at zero are completed later from the pivot.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                #region on verifie que la puissance pivot n'est pas nulle

                // Cell [1,3] is the pivot every default is scaled from, so a zero would turn all
                // derived cells into zero. Pabs is in kW and Pabs_Nom is stored in W, e.g. 12 kW →
                // 12000.
                if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                }
                else { throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique); }
                #endregion

                #region on verifie que la performance pivot n'est pas nulle

                // The performance pivot is checked separately because Pn_Gen and every derived COP
                // cell are products of it.
                if (aRT_Generateur_Thermodynamique.Performance[1, 3] == 0)
                {
                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                }
                #endregion

                #region Creation de la matrice des temperatures appropriees

                // The declared temperatures are truncated to int before the shared helper turns
                // them into the temperature lists the supplied data should cover.
                int lTemp_Aval=(int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_Fr;
                int lTemp_Amont = (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau_Fr;

                double[] lListe_Temp_Fournie_Temp_Aval = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Aval_Air_Eau_Fr(lTemp_Aval);
                double[] lListe_Temp_Fournie_Temp_Amont = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Amont_Air_Eau_Fr(lTemp_Amont);

                #endregion

                #region On verifie si les valeurs en dehors des bornes sont nulles

                // Performance, Pabs and COR are each checked against the full grid and the
                // supplied temperature lists. A false result aborts with an exception naming that
                // matrix.
                if (!(Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(aRT_Generateur_Thermodynamique.Performance, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lListe_Temp_Fournie_Temp_Aval, lListe_Temp_Fournie_Temp_Amont)))
                    throw new RT_Data_Exception("Certaines valeurs de la matrice Performance en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                #region pour les puissances

                if (!(Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(aRT_Generateur_Thermodynamique.Pabs, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lListe_Temp_Fournie_Temp_Aval, lListe_Temp_Fournie_Temp_Amont)))
                    throw new RT_Data_Exception("Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                #endregion

                #region pour les indicateurs de certification

                if (!(Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(aRT_Generateur_Thermodynamique.COR, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval, lCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont, lListe_Temp_Fournie_Temp_Aval, lListe_Temp_Fournie_Temp_Amont)))
                    throw new RT_Data_Exception("Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", aRT_Generateur_Thermodynamique);

                #endregion

                #endregion

                #region on remplit les matrices

                // Pabs is copied as is, still in kW, and the factor 1000 is applied to the whole
                // matrix at the end. Loop bounds come from the COMETH matrix, whose shape
                // InitializeMatriceCOMETHData has already matched to Pabs.
                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                {
                    for (int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                    {
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                    }
                }

                // Performance values are copied unchanged; unlike power, they are never multiplied
                // by 1000.
                for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(0); i++)
                {
                    for (int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances.GetLength(1); j++)
                    {
                        lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.Performance[i, j];
                    }
                }

                #region gestion du statut de donnees non certifie

                #region on applique la correction des matrices

                // Runs before the default fill, so a pivot whose COR is 2 is reduced first and
                // every derived cell inherits the reduced value. For example, pivot 3.0 → 2.7,
                // then an empty [0,3] becomes 2.7 × 0.9 = 2.43.
                AppliqueCorrectionSiNonCertifie(lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances, aRT_Generateur_Thermodynamique);
                #endregion

                #endregion

                #endregion
            }

            #endregion

            #region Creation des matrices a partir des caracteristiques simplifiees

            // Simplified data: only the pivot cell of each matrix is set, from single declared
            // values, and ratios fill the rest below. If Statut_Donnee matches neither branch,
            // both matrices stay zero and so does Pn_Gen.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree) // 923 c'est dans l'algo RT
            {
                if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                {
                    // Val_Pabs is in kW like the certified matrix: Pabs_Nom gets W, while the
                    // matrix keeps kW until the final conversion.
                    lCOMETH_Data_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                }
                else { throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique); }

                // A declared COP is derated by 0.8 and capped at 2.5, e.g. Val_Cop 3.5 → min(2.8,
                // 2.5) = 2.5 and Val_Cop 2.5 → 2.0. Without a declared value the pivot is 0.8 ×
                // 2.5 = 2.0.
                if (aRT_Generateur_Thermodynamique.Statut_Val_Pivot == RT_Valeur_Declaree_Defaut.Valeur_declaree)
                {
                    if (aRT_Generateur_Thermodynamique.Val_Cop == 0)
                    {
                        throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                    }

                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_Cop, lCopMax_COMETH);
                }

                else
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] = 0.8 * lCopMax_COMETH;

                #region *cf. #810# pour les remplissages des matrices.

                #endregion

            }

            #endregion

            // Nominal power in W, taken from the pivot cells before the kW→W conversion: Pabs 10
            // kW × COP 2.4 × 1000 = 24000 W.
            lCOMETH_Data_Generateur_Thermodynamique.Pn_Gen = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * 1000;

            #region Ligne 2: Remplissage temperature amont 5

            #region Performance

            // Column 3 is filled down all rows first because the per-row loops below scale from
            // column 3. A cell that is already non-zero (supplied data) is kept. Row 0 gets pivot
            // × 0.9, e.g. 2.0 → 1.8.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCOP12_sur_COP8;

            #endregion

            #endregion

            #region Ligne 3: Remplissage temperature amont 7

            #region Performance

            // Row 2 gets pivot × 1.075; with pivot 2.0 that is 2.15.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCOP7_sur_COP8;

            #endregion

            #endregion

            #region Ligne 4: Remplissage temperature amont 10

            #region Performance

            // Row 3 gets pivot × 1.15.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCOP5_sur_COP8;

            #endregion

            #endregion

            #region Ligne 5: Remplissage temperature amont 12

            #region Performance

            // Row 4 gets pivot × 1.225.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[1, 3] * lCOP10_sur_COP8;

            #endregion

            #endregion

            #region On complete les temperatures aval

            #region Performance


            // Within each row the other columns come from that row's column 3: column 1 × 1.4,
            // column 2 × 1.2, column 4 × 0.8 and column 0 × 1.6. With [0,3] = 1.8, [0,0] becomes
            // 2.88. Only zero cells are replaced, so supplied values survive.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 1] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * lCOP14_sur_COP8;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 2] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * lCOP13_sur_COP8;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 4] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * lCOP20_sur_COP8;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 0] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances[i, 3] * lCOP18_sur_COP8;
            }


            #endregion

            #region Puissance absorbee

            // Absorbed power follows the same scheme and is still in kW here. Column 3 of rows 0,
            // 2, 3 and 4 gets the pivot × 0.945, 1.055, 1.11 and 1.165.
            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs12_sur_Pabs8;

            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs7_sur_Pabs8;

            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs5_sur_Pabs8;

            if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs10_sur_Pabs8;



            // Each row's columns 1, 2, 4 and 0 then come from its column 3 × 1.2, 1.1, 0.9 and
            // 1.3, e.g. [1,3] = 10 kW gives [1,0] = 13 kW.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPabs14_sur_Pabs8;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPabs13_sur_Pabs8;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPabs20_sur_Pabs8;

                if (lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0) lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPabs18_sur_Pabs8;
            }
            #endregion

            #endregion

            #region Partie commune kW to W

            // Converts every power cell from kW to W once all derivations are done, so the ratios
            // above work in kW. Rows run over downstream temperatures and columns over upstream
            // ones, matching the [aval, amont] allocation.
            for (int i = 0; i < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval; i++)
            {
                for (int j = 0; j < lCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont; j++)
                {
                    lCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                }
            }


            #endregion
            #endregion

            // Returns the constant 2.5 whichever branch ran; the computed matrices reach the
            // caller through the COMETH object.
            return lCopMax_COMETH /* Si cop_COMETH = 0 */;
        }

        /// <summary>
        /// Creation d'un Data Generateur Thermo Reversible pour Cometh.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Reversible(RT_Data_Generateur_Thermodynamique_Elec_Autre aT_Data_Generateur_Thermodynamique_Reversible)
        {
            // Create_Generateur_Thermodynamique builds the two sub-generators, which are cast to
            // heating and cooling types. A result of another type makes the cast throw.
            COMETH_Data_Generateur_Thermodynamique_Elec_Reversible lCOMETH_Data_Generateur_Thermodynamique_Reversible = new COMETH_Data_Generateur_Thermodynamique_Elec_Reversible();
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage)this.Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage);

                       lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement)this.Create_Generateur_Thermodynamique(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement);

            // Shared identifiers are copied onto the wrapper. The downstream fluid id comes from
            // the heating sub-generator, not from the RT input.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_type = aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Fl_Aval = lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Id_Fl_Aval;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim/*cf. #813# comparaison ancien algo RT */ ;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_En_Gen = RT_Types_Energies.Electricite;

            // The wrapper itself carries no nominal power; Ret_Gnr and Id_Fou_Gen are fixed values
            // that do not depend on the input.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Pn_Gen = 0;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Ret_Gnr = 0.6;//* #831# #861# RT algo
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Volume_variable_ElectVar_EER_en_charge;

            // The wrapper's downstream range takes the cooling sub-generator's first temperature
            // and the heating one's last, hence Nb_Temp_Aval = 2. Both subs must already hold
            // non-empty Val_Temp_Aval arrays.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Val_Temp_Aval = new double[] { lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Val_Temp_Aval[0], lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Val_Temp_Aval[lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Nb_Temp_Aval - 1] };
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Nb_Temp_Aval = 2;


            // Rdim, the matching priority and Index are pushed down to each sub-generator after it
            // was built. The heating sub receives only the heating priority and the cooling sub
            // only the cooling one.
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;


            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;

            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Chauffage.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            lCOMETH_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_Refroidissement.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;

            // Category and system type must agree both ways: a loop-water category requires the
            // loop-water/air system, and any other category forbids it. The check runs after the
            // sub-generators are built, so their exceptions surface first.
            if (aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Sour_Boucle_Eau)
            {
                if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo != E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
                {
                    // The message includes the enum's integer value so the expected code can be
                    // found in the input.
                    throw new RT_Data_Exception("Dans le cas d'un générateur thermodynamique sur boucle d'eau, le type de système thermodynamique doit être " + ((int)E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air).ToString() + " > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
                }
            }

            else if (aT_Data_Generateur_Thermodynamique_Reversible.Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air)
            {
                throw new RT_Data_Exception("Le générateur n'est pas sur boucle d'eau, le type de système thermodynamique ne peut donc pas être "+((int)E_Systeme_Thermodynamique_Electrique_Reversible.Machine_eau_de_boucle_air).ToString()+" > Machine réversible eau de boucle/air.", aT_Data_Generateur_Thermodynamique_Reversible);
            }

            // Returned as the COMETH_Data_Generateur base type.
            return lCOMETH_Data_Generateur_Thermodynamique_Reversible;
        }

        /// <summary>
        /// Sizes both matrices from the temperature arrays already stored on the COMETH object, so
        /// it must run after Val_Temp_Amont and Val_Temp_Aval are set. The new arrays are
        /// [downstream, upstream] and start at zero.
        /// </summary>
        private void InitializeMatriceCOMETHData(RT_Data_Generateur_Thermodynamique_Elec_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Elec_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            int nbTempAmont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int nbTempAval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = nbTempAmont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = nbTempAval;

            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[nbTempAval, nbTempAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[nbTempAval, nbTempAmont];



            // Shapes are checked only for certified data, since only that path reads the RT
            // matrices. With five temperatures on each axis, Performance, Pabs and COR must all be
            // 5×5.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {


                #region Check Performance

                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != nbTempAval)
                    throw new RT_Data_Exception("La matrice des performances doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");

                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != nbTempAmont)
                    throw new RT_Data_Exception("La matrice des performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Performance");

                #endregion

                #region Check Puissances

                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != nbTempAval)
                    throw new RT_Data_Exception("La matrice des puissances absorbées doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");

                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != nbTempAmont)
                    throw new RT_Data_Exception("La matrice des puissances absorbées performances doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "Pabs");

                #endregion

                #region Check indicateur de certification

                // COR must match as well, because AppliqueCorrectionSiNonCertifie walks COR's
                // bounds and indexes the performance matrix with the same indices.
                if (aRT_Generateur_Thermodynamique.COR.GetLength(0) != nbTempAval)
                    throw new RT_Data_Exception("La matrice des indiateurs de certification doit avoir " + nbTempAval + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");

                if (aRT_Generateur_Thermodynamique.COR.GetLength(1) != nbTempAmont)
                    throw new RT_Data_Exception("La matrice des indiateurs de certification doit avoir " + nbTempAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");

                #endregion

            }
        }

        /// <summary>
        /// Derates certified COP cells in place according to the COR indicator of the same cell,
        /// which requires COR and aCop to have the same shape.
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie(double[,] aCop, RT_Data_Generateur_Thermodynamique_Elec_NonReversible aGenerateurThermo)
        {
            for (int i = 0; i < aGenerateurThermo.COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.COR.GetLength(1); j++)
                {

                    // Indicator 2 multiplies the cell by 0.9, e.g. 3.0 → 2.7; indicator 1 leaves
                    // it unchanged.
                    if (aGenerateurThermo.COR[i, j] == 2)
                    {
                        aCop[i, j] = aCop[i, j] * 0.9;
                    }
                    else if (aGenerateurThermo.COR[i, j] != 1 /* valeurs 1 et 2 autorisees donc ne pas prendre en compte la valeur 1*/
                            && aCop[i, j] != 0)
                    {
                        // Any other indicator is rejected only when the COP cell is non-zero, so
                        // cells left empty for later defaults may carry any indicator, including
                        // 0.
                        throw new RT_Data_Exception("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }
    }
}
