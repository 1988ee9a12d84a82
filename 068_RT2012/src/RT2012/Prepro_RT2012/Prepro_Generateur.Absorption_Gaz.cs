/*
 * Converts one input absorption-machine description into the engine's generator object for a
 * single service, chosen from Id_FouGen_Mod: heating, ECS or cooling, with any other mode
 * throwing. Each branch creates a fresh target of its service type, runs Partie1 on it, fills the
 * temperature grids, the performance, absorbed-power and auxiliary-power matrices and the nominal
 * values Pabs_Nom and Pn_Gen, then runs Partie2 and returns the object. Heating and ECS delegate
 * the matrices to one helper per system through five ref arrays and keep clones of them. Cooling
 * builds fixed 5 × 5 temperature grids here, sets the pivot cell [1,3] from certified or default
 * data, derives the remaining empty cells by fixed ratios and scales both power matrices by 1000.
 * A throw anywhere in a branch skips Partie2, and the caller gets no object.
 */
using System;
using System.Linq;

using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Gaz;
using RT2012.Entree.Gen;
using RT2012.Extensions;

using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    static internal partial class Prepro_Generateur
    {
        /// <summary>
        /// Converti un RT_Data_Generateur_Thermodynamique_Gaz_NonReversible en un COMETH_Data_Generateur_Thermodynamique_Gaz (chauffage, ECS ou froid)
        /// </summary>
        #region Prepro_RT2012_Generateur_Thermodynamique_Absorption_Gaz
        //---------------------------------------------------------------------------------------------------
        private static COMETH_Data_Generateur Create_Generateur_Thermodynamique_Absorption_Gaz(RT_Data_Generateur_Thermodynamique_Gaz_NonReversible aRT_Generateur_Thermodynamique)
        //---------------------------------------------------------------------------------------------------
        {
            // Builds the engine generator for a single-service absorption machine, chosen by
            // Id_FouGen_Mod. Each branch runs Partie1, builds the matrices, then runs Partie2. An
            // unlisted system inside a branch falls to default and gets no matrices, yet is still
            // returned.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                // A fresh heating object is created on each call, so nothing from an earlier
                // generator carries over. It is handed to Partie1 before any field is set here, so
                // any field a case assigns below overwrites what Partie1 may have put there.
                COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage = new COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage();
                // Partie1 runs before the switch, whatever system is selected and even when the
                // default case is taken, so its work is done before the matrix helper or the
                // nominal reads see the object.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage);
                // The five outputs start as null and are passed by ref to exactly one helper, the
                // one the selected case calls. They are locals of this branch, so neither a
                // previous call nor another case can leave data in them.
                double[] aVal_Temp_Amont = null;
                double[] aVal_Temp_Aval = null;
                // The helpers return [row, column] grids. The nominal reads below fix row 2 for
                // every heating system and change only the column, 3, 0 or 1, from one case to the
                // next.
                double[,] aMatrice_Performances = null;
                double[,] aMatrice_Puissance_Absorbee_Pleine_Charge = null;
                double[,] aMatrice_Puissance_Auxi_Pleine_Charge = null;
                // 1.51 applies to every heating system except GAHP_eau_eau, which sets 1.65. That
                // assignment must stay ahead of its helper call.
                double gamma = 1.51;
                // The system is read from Sys_Thermo_Abso_Ch. The ECS and cooling system fields
                // are not consulted in this branch. Five heating systems are listed, and each
                // names its own helper and its own pair of temperature fields.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch)
                {
                    // Classic air-water heating. The helper gets Theta_Aval_Air_Eau_classique as
                    // the downstream temperature and Theta_Amont_Air_Eau as the upstream one, both
                    // cast to int and passed last, after COR and the five ref outputs.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:
                        // Id_Fou_Gen and Id_Fl_Aval are set inside each case, not before the
                        // switch. The default case therefore leaves both as they were after
                        // Partie1.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        // Heating copies Theta_Max_Av and Theta_Min_Am from the input unchanged,
                        // with no range check. The helper is not given either value; it receives
                        // only the two int temperature arguments at the end of the call.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // The helper must fill all five ref arrays; the Clone calls below throw on
                        // any that stays null.
                        Outils_Prepro_Generateur.Create_Matrices_Gahp_air_eau_classique_Ch(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int) aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances,
                            ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                            (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_classique, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);


                            // Clone gives the generator arrays of its own, apart from those the
                            // helper returned. Nb_Temp_* are read from the cloned arrays, so they
                            // always match them.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont                        = (double[])aVal_Temp_Amont.Clone();
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval                         = (double[])aVal_Temp_Aval.Clone();
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances                  = (double[,])aMatrice_Performances.Clone();   
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge    = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge        = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Amont                         = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont.Length;
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Aval                          = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval.Length;
                            // The nominal point is cell [2,3] of this grid, used with no further
                            // scaling, unlike the cooling branch. Pn_Gen is absorbed power times
                            // performance at the same cell, e.g. 30000 × 1.4 = 42000. The matrices
                            // need at least 3 rows and 4 columns.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pabs_Nom                              = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                            // Both reads use the cloned matrices, so they match the values stored
                            // on the generator. No ×1000 is applied in heating, so Pabs_Nom and
                            // Pn_Gen keep whatever unit the helper put in its absorbed-power
                            // matrix.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pn_Gen                                = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances[2, 3];
                        // Every listed case ends in break, so only one helper runs per call and
                        // each ref array is written by that helper alone before control goes on to
                        // Partie2.
                        break;
                    // High-temperature air-water heating. It differs from the classic case only in
                    // its helper and its downstream field, Theta_Aval_Air_Eau_haute_temperature.
                    // The upstream field Theta_Amont_Air_Eau is the one the classic case uses, and
                    // gamma is still 1.51.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                        // This method passes the input matrices Pabs, GUE and Paux_pc, the pivot
                        // values and COR straight through, so the helper alone decides how they
                        // become the five grids for this system.
                        Outils_Prepro_Generateur.Create_Matrices_Gahp_air_eau_haute_temperature_Ch(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int) aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int) aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_haute_temperature, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);

                        // If the helper returns an empty array, Clone still succeeds and the
                        // matching Nb_Temp_* becomes 0. The [2,3] reads below would then throw
                        // IndexOutOfRangeException before Partie2 runs.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval.Length;
                        // Same nominal cell [2,3] as the classic air-water grid.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances[2, 3];

                        break;
                    // Classic glycol-water heating. The downstream value comes from
                    // Theta_Aval_Eau_glycolee_Eau_classique. The upstream value comes from
                    // Theta_Amont_Eau_Glycolee_Eau, a field this case shares with the
                    // high-temperature glycol heating case and with glycol ECS.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                        // The argument order is the same for every heating and ECS helper: name,
                        // Statut_Donnee, Statut_GUE_Pivot, Val_Pabs, Val_GUE, gamma,
                        // Statut_Paux_Pivot, Val_Paux_pc, the three input matrices, COR, the five
                        // ref outputs, then downstream and upstream temperatures.
                        Outils_Prepro_Generateur.Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_classique,
                                        (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);

                        // The nominal read here is at [2,0], so this helper's matrices need at
                        // least 3 rows but only one column. That is fewer columns than the
                        // air-water reads at [2,3] require.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval.Length;
                        // Glycol-water grids take the nominal point from column 0 instead of 3.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        // Example: 25000 at [2,0] with a performance of 1.3 at the same cell gives
                        // Pn_Gen 32500, and Pabs_Nom stays 25000.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances[2, 0];

                        break;
                    // High-temperature glycol-water heating. The downstream field is
                    // Theta_Aval_Eau_glycolee_Eau_haute_temperature, and the upstream field is
                    // Theta_Amont_Eau_Glycolee_Eau, as in the classic glycol case. Gamma stays
                    // 1.51, and the nominal point is row 2, column 0.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                        // Nothing in this method catches exceptions. A throw from this helper, as
                        // from any other, skips the Clone steps and Partie2 and goes straight to
                        // the caller.
                        Outils_Prepro_Generateur.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_haute_temperature,
                                        (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);

                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval.Length;
                        // Column 0, as for the classic glycol-water grid.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances[2, 0];

                        break;
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:
                        // Overrides the heating gamma for this system only, before the helper
                        // reads it.
                        gamma = 1.65;
                        // Gamma is a local that starts at 1.51 on each call, so this override
                        // lasts only for the current call and never affects the next generator
                        // converted.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Air;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Receives 1.65 through gamma and reads Theta_Aval_Eau_Eau and
                        // Theta_Amont_Eau_Eau, two fields no other heating case passes. The ECS
                        // water-water case also reads Theta_Amont_Eau_Eau.
                        Outils_Prepro_Generateur.Create_Matrices_Gahp_eau_eau_Ch(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int) aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau, (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);

                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Val_Temp_Aval.Length;
                        // Water-water takes the nominal point from column 1.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1];
                        // Needs matrices of at least 3 rows and 2 columns. Example: 40000 at [2,1]
                        // with a performance of 1.5 there gives Pn_Gen 60000.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.Matrice_Performances[2, 1];

                        break;
                    // An unlisted heating system leaves the matrices, temperature arrays and
                    // Nb_Temp_* unset by this method.
                    default:
                        break;
                }
                // Runs after the switch for every system, the default case included.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage);
                // Returned through the base return type. A caller that needs the heating-only
                // fields has to cast back to COMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage.
                return aCOMETH_Data_Generateur_Thermodynamique_Gaz_Chauffage;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // ECS branch: same steps as heating, with its own gamma and nominal row.
                COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs = new COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs();
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs);
                // These arrays are separate from the heating branch's and, as there, start null so
                // that only the selected ECS helper fills them.
                double[] aVal_Temp_Amont = null;
                double[] aVal_Temp_Aval = null;
                double[,] aMatrice_Performances = null;
                double[,] aMatrice_Puissance_Absorbee_Pleine_Charge = null;
                double[,] aMatrice_Puissance_Auxi_Pleine_Charge = null;
                // 1.13 applies to every ECS system; no case changes it.
                double gamma = 1.13;
                // The system is read from Sys_Thermo_Abso_Ecs. Three systems are listed:
                // high-temperature air-water, high-temperature glycol-water and water-water. No
                // classic variant appears in this switch.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs)
                {
                    // High-temperature air-water ECS. Downstream is Theta_Aval_ECS, the field all
                    // three ECS cases share. Upstream is Theta_Amont_Air_Eau, the same field both
                    // air-water heating cases pass.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:
                        // As in heating, the service and fluid fields are set inside the case. The
                        // default case does not touch them and leaves the values Partie1 produced.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Id_Fl_Aval = E_Id_Fluide.Air;
                        // ECS keeps the same pair as heating, the downstream maximum and the
                        // upstream minimum, copied without any check.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Receives gamma 1.13. The ECS helpers are distinct methods from the
                        // heating ones, even for a system that appears in both switches, such as
                        // high-temperature air-water.
                        Outils_Prepro_Generateur.Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int) aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);

                        // The clones are taken in a fixed order: the two temperature arrays first,
                        // then the three matrices. A null array throws at its own line, and the
                        // fields already assigned stay on an object the caller never receives.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Aval.Length;
                        // ECS takes the nominal point from row 4, so these matrices need at least
                        // 5 rows: [4,3] for air-water, [4,0] glycol-water, [4,1] water-water.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3];
                        // Example: 28000 at [4,3] with a performance of 1.2 gives Pn_Gen 33600. As
                        // in heating, no ×1000 is applied.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Performances[4, 3];

                        break;
                    // High-temperature glycol-water ECS. Upstream comes from
                    // Theta_Amont_Eau_Glycolee_Eau, as in both glycol heating cases. Downstream
                    // comes from the shared Theta_Aval_ECS.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Id_Fl_Aval = E_Id_Fluide.Air;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        Outils_Prepro_Generateur.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int) aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                                        (int) aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);

                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Aval.Length;
                        // The read at [4,0] needs at least 5 rows. Only column 0 is used, so a
                        // single-column grid from this helper would still be enough for the
                        // nominal values.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0];
                        // Row 4 and column 0, as read for Pabs_Nom just above.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Performances[4, 0];

                        break;
                    // Water-water ECS. The nominal read at [4,1] needs at least 5 rows and 2
                    // columns. Upstream comes from Theta_Amont_Eau_Eau, the same field as
                    // water-water heating, with gamma still 1.13.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:

                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Id_Fl_Aval = E_Id_Fluide.Air;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        Outils_Prepro_Generateur.Create_Matrices_Gahp_eau_eau_Ecs(
                                    aRT_Generateur_Thermodynamique.Name,
                            (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, gamma, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                            aRT_Generateur_Thermodynamique.Val_Paux_pc,
                            aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc,
                            aRT_Generateur_Thermodynamique.COR,
                            ref aVal_Temp_Amont, ref aVal_Temp_Aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge, 
                                        (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                                        (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);

                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Amont = (double[])aVal_Temp_Amont.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Aval = (double[])aVal_Temp_Aval.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Amont.Length;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Val_Temp_Aval.Length;
                        // Example: 15000 at [4,1] with a performance of 1.4 there gives Pn_Gen
                        // 21000, and Pabs_Nom stays 15000.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Pabs_Nom = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                        // Row 4 and column 1, as read for Pabs_Nom just above.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.Matrice_Performances[4, 1];

                        break;
                    // An unlisted ECS system gets no matrices from this method and still reaches
                    // Partie2.
                    default:
                        break;
                }
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs);
                // Returned through the base type, like the heating object. The ECS fields are
                // reached by casting to COMETH_Data_Generateur_Thermodynamique_Gaz_Ecs.
                return aCOMETH_Data_Generateur_Thermodynamique_Gaz_Ecs;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // Cooling builds its matrices in place, with no helper. It sets the pivot [1,3]
                // from certified or default data, fills each remaining zero cell from fixed
                // ratios, then multiplies absorbed and auxiliary power by 1000.
                COMETH_Data_Generateur_Thermodynamique_Gaz_Froid aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid = new COMETH_Data_Generateur_Thermodynamique_Gaz_Froid();
                // Partie1 runs before the cooling switch. The temperature grids, the
                // Initialize_Matrice_Data_Generateur call and every matrix cell set in the cases
                // come after it, and overwrite any of those fields it may have filled.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid);

                // Read only in the default-value branch, where it is always set before use.
                double Cycle_Meca = 0;

                // These are the air-water chiller ratios. They are declared outside the switch, so
                // the water-water case must reassign each one it needs to differ. Any case that
                // skips a ratio inherits these values.
                double cour_32_37 = 1.15;
                // The cour_* ratios are read only in the performance fill, for columns 0 to 2.
                // Which column each one fills differs between the two cases: in air-water
                // cour_37_42 gives column 2, while in water-water cour_35_40 does.
                double cour_35_40 = 1.15;
                double cour_37_42 = 1.2;
                // Column 4 of performance is column 3 times this ratio. It is 0.8 in air-water and
                // 0.9 in water-water.
                double ccop_35_40 = 0.8;

                // Absorbed-power ratios. 37_42_37_21 gives column 2 from column 3, 35_40_35_21
                // gives column 1 from column 2, 32_37_32_21 gives column 0 from column 1, and
                // 25_30_25_21 gives column 4 from column 3.
                double prapport_P_32_37_32_21 = 1.03;
                double prapport_P_35_40_35_21 = 1.03;
                double prapport_P_37_42_37_21 = 1.03;
                double prapport_P_25_30_25_21 = 0.97;
                // Auxiliary-power ratios. 02_32_32_37 gives column 2 from column 3, 21_02_02_32
                // gives column 1 from column 2, and 25_30_25_02 gives column 0 from column 1.
                double prapport_P_25_30_25_02 = 0.9;
                double prapport_P_21_02_02_32 = 0.9;
                double prapport_P_02_32_32_37 = 0.9;
                // Gives auxiliary column 4 from column 3. It is 1.0 in both listed cases, so in
                // each of them auxiliary column 4 repeats column 3.
                double prapport_Pnull__Pn__32_37_25_30_35_40 = 1.0;

                // Each case sets all of these before reading them. The default case reads none of
                // them.
                double GUE_20_Val; double GUE_25_Val; double GUE_32_Val; double GUE_37_Val;
                // For absorbed and auxiliary power the four factors fill column 3: *_37 for row 0
                // and *_32 for row 2, both from the pivot [1,3]; *_25 for row 3 from [2,3]; *_20
                // for row 4 from [3,3].
                double Paux_20_Val; double Paux_25_Val; double Paux_32_Val; double Paux_37_Val;
                double Pabs_20_Val; double Pabs_25_Val; double Pabs_32_Val; double Pabs_37_Val;

                // The system is read from Sys_Thermo_Abso_Fr, with two systems listed. The heating
                // and ECS system fields are not read here.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr)
                {
                    // Air-water chiller. The loop bounds below put rows on Val_Temp_Aval and
                    // columns on Val_Temp_Amont, so the pivot [1,3] sits at 9.5 downstream and 35
                    // upstream. Whichever branch sets [1,3], it stays in the entered unit until
                    // the ×1000 loops run. Pn_Gen is computed right after the two data branches,
                    // so it multiplies by 1000 itself. Example: 20 × 0.56 × 1000 = 11200.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:
                        // Air-water performance factors. Row 0 of column 3 becomes 0.9 times the
                        // pivot, and row 2 becomes 1.1 times it. Example: a pivot of 0.8 gives
                        // 0.72 and 0.88.
                        GUE_37_Val = 0.9;
                        GUE_32_Val = 1.1;
                        GUE_25_Val = 1.1;
                        GUE_20_Val = 1.1;

                        // Every absorbed-power factor is 1.0. Column 3 therefore holds the pivot
                        // in every row that was empty before the fill.
                        Pabs_37_Val = 1.0;
                        Pabs_32_Val = 1.0;
                        Pabs_25_Val = 1.0;
                        Pabs_20_Val = 1.0;

                        // Auxiliary factors are also 1.0, so auxiliary column 3 takes the
                        // auxiliary pivot in each row left at zero.
                        Paux_37_Val = 1.0;
                        Paux_32_Val = 1.0;
                        Paux_25_Val = 1.0;
                        Paux_20_Val = 1.0;

                        // Service and fluid are set before the grids, and only in the two listed
                        // cases. The cooling default case leaves both as they were after Partie1.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Froid;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Id_Fl_Aval = E_Id_Fluide.Air;
                        // Five upstream and five downstream points. Every index below reaches 4 in
                        // both dimensions, so the grid must stay 5 × 5.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
                        // The downstream grid is the same in both cooling cases; only the upstream
                        // grid differs. The pivot row 1 is 9.5 in both.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                        // Called only after both temperature arrays are set. Everything below
                        // needs matrices of at least 5 × 5. In the default-value branch, only
                        // cells it leaves at zero are derived.
                        Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid);
                        // A chiller keeps the upstream maximum and the downstream minimum, the
                        // opposite pair from the heating and ECS branches.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;


                        // All three pivots at [1,3] are checked before any matrix copy. A
                        // Statut_Donnee that is neither certified nor default skips both branches.
                        // The fill below then works from whatever [1,3]
                        // Initialize_Matrice_Data_Generateur left.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                        {
                            // The certified pivot is checked here, but Pabs_Nom is also set here,
                            // before the GUE and Paux_pc checks. A later throw discards it
                            // together with the object.
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                            {
                                // Example: a certified pivot of 18 gives Pabs_Nom 18000. The
                                // matrix cell is copied as 18 below and reaches 18000 only in the
                                // final scaling loop.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                            }
                            else
                            {
                                // The throw happens before any copy and before Partie2, so a zero
                                // certified pivot produces no generator at all.
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // A zero pivot would make every performance derived from it zero as
                            // well.
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // The copy loops are bounded by the destination sizes, so Pabs, GUE
                            // and Paux_pc must be at least that large in both dimensions. Zeros
                            // are copied as well and get filled further down.
                            for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                {
                                    // Cells are copied as entered, before any ×1000. The source
                                    // matrices on the input object are only read, never written.
                                    aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                }
                            }
                            for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances.GetLength(0); i++)
                            {
                                for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances.GetLength(1); j++)
                                {
                                    // Performance cells are copied unscaled and stay so. The
                                    // performance matrix gets no ×1000 anywhere in this method.
                                    aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                }
                            }
                            for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                {
                                    // Auxiliary cells are copied unscaled here. The loop after the
                                    // auxiliary fill multiplies them by 1000 along with the
                                    // derived cells.
                                    aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];
                                }
                            }
                            // Both Applique_Correction calls run before the fill, so cells derived
                            // from the pivot follow whatever these calls change. Absorbed power
                            // gets no such call.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                        }
                        //valeur par défaut
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                        {

                            // Cycle_Meca caps the pivot performance: 0.7 for single-effect or GAX
                            // cycles, 1 for every other cycle.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                            {
                                Cycle_Meca = 0.7;
                            }
                            else
                            {
                                Cycle_Meca = 1;
                            }
                            // Only the pivot [1,3] of absorbed power is set here; the fill below
                            // derives every other zero cell from it. Pabs_Nom is scaled now, while
                            // the matrix cell is scaled only at the end.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // Example: Val_Pabs 20 gives Pabs_Nom 20000 at once. The pivot
                                // cell holds 20 through the whole fill and becomes 20000 only in
                                // the scaling loop.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                            {
                                // Val_Pabs is required even when GUE and Paux are defaulted,
                                // because the Paux formulas and the whole absorbed-power fill
                                // start from it.
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // Only Valeur_Declaree uses the entered Val_GUE, with the 0.8 factor
                            // and the Cycle_Meca cap. Any other status falls to the fixed default
                            // in the else branch.
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                // A declared GUE of zero throws. A defaulted GUE never reads
                                // Val_GUE.
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // A declared performance is reduced by 0.8 and capped at
                                // Cycle_Meca. Example: Val_GUE 1.2 gives min(0.96, 0.7) = 0.7 for
                                // a single-effect or GAX machine, and 0.96 otherwise.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, Cycle_Meca);
                            }
                            else
                            {
                                // Without a declared value the pivot is 0.56 for single-effect or
                                // GAX, and 0.8 otherwise.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] = (0.8 * Cycle_Meca);
                            }

                            // Auxiliaries follow the same pattern. Valeur_Declaree uses
                            // Val_Paux_pc, and any other status takes the default formula built on
                            // Val_Pabs.
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                // A declared auxiliary value of zero throws. A defaulted one uses
                                // only Val_Pabs.
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Declared auxiliaries are raised by 1.2, with a floor of 0.0416 ×
                                // Val_Pabs. Example: Val_Paux_pc 0.5 and Val_Pabs 20 give max(0.6,
                                // 0.832) = 0.832.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                            else
                            {
                                // Default auxiliaries are 5 % of Val_Pabs, never below 0.4.
                                // Example: Val_Pabs 20 gives 1.0, and Val_Pabs 5 gives 0.4. Both
                                // thresholds are in the entered unit, ahead of the ×1000 scaling.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                        }
                        //Traitement systématique
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * 1000;
                        // Performance column 3 is filled first: rows 0 and 2 from the pivot [1,3],
                        // then rows 3 and 4 from [2,3], so [2,3] must be filled before them. Only
                        // cells still at zero are touched. Certified values stay, and an entered
                        // zero is treated as missing. In this grid rows 3 and 4 take [2,3]
                        // unchanged.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 3] == 0)
                        {
                            // Example with pivot 0.56: [0,3] becomes 0.504 and [2,3] becomes
                            // 0.616. Rows 3 and 4 then repeat 0.616 in this case.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * GUE_37_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * GUE_32_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3];
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[4, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[4, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3];
                        }

                        // Rows 2 to 4 take [2,3] in columns 0 to 2. This loop must come after the
                        // column-3 fill, or it would copy a zero. Example: with a pivot of 0.56,
                        // [2,3] = 0.616, and that value goes to [2,0], [2,1] and [2,2].
                        for (int i = 2; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // The loop bound is Nb_Temp_Aval, which this method never assigns in
                            // the cooling branch. The loop covers as many rows as that count holds
                            // when it runs, and a count above the matrix's row count would throw
                            // IndexOutOfRangeException.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 2] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3];
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3];
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3];
                            }
                        }
                        // Rows 0 and 1 chain leftward, each column taken from the one to its
                        // right, so the order must stay 2, 1, 0. Example with [1,3] = 0.56: [1,2]
                        // = 0.672, [1,1] = 0.7728, [1,0] = 0.88872.
                        for (int i = 0; i < 2; i++)
                        {
                            // Row 0 starts from its own [0,3]. Continuing the 0.56 example, [0,3]
                            // = 0.504 gives [0,2] = 0.6048, [0,1] = 0.69552 and [0,0] = 0.799848.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 2] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 3] * cour_37_42;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 2] * cour_35_40;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] * cour_32_37;
                            }
                        }


                        // Column 4 is derived from column 3 for every row, once column 3 is
                        // complete. Example: 0.56 × 0.8 = 0.448.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // Continuing the example, [0,4] = 0.4032 and [2,4] = 0.4928. Rows 3
                            // and 4 also get 0.4928, since their column 3 repeats [2,3].
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 4] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 4] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 3] * ccop_35_40;
                            }
                        }

                        // Absorbed-power column 3: with every Pabs_*_Val at 1.0, each row ends
                        // equal to the pivot. Rows 3 and 4 chain through [2,3] and [3,3], so this
                        // order must stay.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        {
                            // This fill runs whether the pivot came from certified data or from
                            // Val_Pabs. In the certified case only cells that were entered as zero
                            // are replaced.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pabs_37_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pabs_32_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pabs_25_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pabs_20_Val;
                        }
                        // Columns 2, 1 and 0 chain leftward from column 3, and column 4 comes from
                        // column 3. Example with pivot 20: [1,2] = 20.6, [1,1] = 21.218, [1,0] =
                        // 21.85454, [1,4] = 19.4.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // Each row chains from its own column 3. A non-zero certified value in
                            // a row's column 3 therefore sets the level of every empty cell in
                            // that row.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * prapport_P_37_42_37_21;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * prapport_P_35_40_35_21;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * prapport_P_32_37_32_21;
                            }
                            // Column 4 is taken from column 3, not from the leftward chain, so
                            // filling it last in the row has no effect on columns 0 to 2.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * prapport_P_25_30_25_21;
                            }
                        }
                        // Scales every cell by 1000 exactly once, after all fills, matching
                        // Pabs_Nom and Pn_Gen. Certified values were copied unscaled, so they are
                        // scaled here too. Rows run to Nb_Temp_Aval and columns to Nb_Temp_Amont.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // Example: a pivot of 20 ends as 20000, and the derived [1,0] of
                            // 21.85454 ends as 21854.54.
                            for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Amont; j++)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000;
                            }
                        }
                        // Auxiliary column 3 follows the same order as absorbed power: [2,3]
                        // before [3,3] before [4,3]. With all Paux_*_Val at 1.0, each row repeats
                        // the pivot.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                        {
                            // The auxiliary pivot is either the certified Paux_pc cell or the
                            // declared or default value set above. Example: 1.0 for Val_Pabs 20
                            // with the default formula.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Paux_37_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Paux_32_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Paux_25_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Paux_20_Val;
                        }

                        // Example with auxiliary pivot 1.0: [1,2] = 0.9, [1,1] = 0.81, [1,0] =
                        // 0.729, [1,4] = 1.0, each then multiplied by 1000 below.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // In air-water, auxiliary power falls by 0.9 per step to the left,
                            // while absorbed power rises by 1.03 per step.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * prapport_P_02_32_32_37;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * prapport_P_21_02_02_32;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * prapport_P_25_30_25_02;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * prapport_Pnull__Pn__32_37_25_30_35_40;
                            }
                        }

                        // Same single ×1000 as for absorbed power, run after the auxiliary fill.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // Example: the derived 0.729 ends as 729, and the pivot 1.0 as 1000.
                            for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Amont; j++)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000;
                            }
                        }
                        // Ends the air-water case. The water-water case repeats the same sequence
                        // with its own factors and its own performance fill for columns 0 to 2.
                        break;

                    // Water-water chiller. It reassigns every ratio declared above. All prapport
                    // values become 1.0, so every absorbed and auxiliary power column copies
                    // column 3.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                        // cour_32_37 and cour_35_40 fall to 1.1, and cour_37_42 to 1.15. Here
                        // cour_35_40 fills column 2 of rows 0 and 1, cour_37_42 fills [0,1], and
                        // cour_32_37 fills [0,0].
                        cour_32_37 = 1.1;
                        cour_37_42 = 1.15;
                        cour_35_40 = 1.1;
                        // With 0.9, performance column 4 is 90 % of column 3 in each row left
                        // empty.
                        ccop_35_40 = 0.9;

                        prapport_P_32_37_32_21 = 1.0;
                        prapport_P_35_40_35_21 = 1.0;
                        prapport_P_37_42_37_21 = 1.0;
                        prapport_P_25_30_25_21 = 1.0;
                        prapport_P_25_30_25_02 = 1.0;
                        prapport_P_21_02_02_32 = 1.0;
                        prapport_P_02_32_32_37 = 1.0;
                        prapport_Pnull__Pn__32_37_25_30_35_40 = 1.0;

                        // Water-water chains every row of column 3 with these four factors, where
                        // air-water copies [2,3] into rows 3 and 4.
                        GUE_37_Val = 0.95;
                        GUE_32_Val = 1.05;
                        GUE_25_Val = 1.1;
                        GUE_20_Val = 1.05;

                        // The absorbed and auxiliary factors stay at 1.0, as in air-water. Both
                        // column-3 chains therefore repeat their pivots.
                        Pabs_37_Val = 1.0;
                        Pabs_32_Val = 1.0;
                        Pabs_25_Val = 1.0;
                        Pabs_20_Val = 1.0;

                        Paux_37_Val = 1.0;
                        Paux_32_Val = 1.0;
                        Paux_25_Val = 1.0;
                        Paux_20_Val = 1.0;

                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Froid;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Id_Fl_Aval = E_Id_Fluide.Air;
                        // This upstream grid is offset by 2.5 from the air-water one, which puts
                        // pivot column 3 at 32.5.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Val_Temp_Amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                        // Same downstream grid as the air-water case, with the pivot row still at
                        // 9.5.
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                        Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid);
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;


                        // Same pivot checks and copy as the air-water case. Pn_Gen after this
                        // block again applies its own ×1000, because the scaling loops come later.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
                        {
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000;
                            }
                            else
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                            }

                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0)
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            // The copy loops are bounded by GetLength of the target matrices,
                            // while the fill and scaling loops use Nb_Temp_Aval and Nb_Temp_Amont.
                            // Cells outside those counts are copied but never filled or scaled.
                            for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                {
                                    aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                }
                            }
                            for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances.GetLength(0); i++)
                            {
                                for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances.GetLength(1); j++)
                                {
                                    aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                }
                            }
                            for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                {
                                    aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];
                                }
                            }
                            // As in air-water, Pn_Gen below reads the performance pivot only after
                            // these two calls.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                        }
                        //valeur par défaut
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                        {
                            // Same Cycle_Meca cap as the air-water case: 0.7 for single-effect or
                            // GAX, 1 otherwise.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                            {
                                Cycle_Meca = 0.7;
                            }
                            else
                            {
                                Cycle_Meca = 1;
                            }
                            // Example: Val_Pabs 30 gives Pabs_Nom 30000 and a pivot cell of 30
                            // until the scaling loop.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                            {
                                throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                            }
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Example: Val_GUE 1.0 gives 0.8 for other cycles, and 0.7 when
                                // Cycle_Fr is single-effect or GAX.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, Cycle_Meca);
                            }
                            else
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] = (0.8 * Cycle_Meca);
                            }

                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0)
                                {
                                    throw new RT_Data_Exception("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                // Example: Val_Paux_pc 1.0 and Val_Pabs 30 give max(1.2, 1.248) =
                                // 1.248, so the floor wins here.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                            else
                            {
                                // Example: Val_Pabs 30 gives max(0.4, 1.5) = 1.5. Any Val_Pabs
                                // below 8 gives the floor of 0.4, since 0.05 × 8 = 0.4.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                        }
                        //Traitement systématique
                        aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Pn_Gen = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * 1000;
                        // Column 3 is chained row by row: [0,3] and [2,3] from the pivot, [3,3]
                        // from [2,3], [4,3] from [3,3]. Example with pivot 0.8: 0.76, 0.84, 0.924,
                        // 0.9702.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * GUE_37_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * GUE_32_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 3] * GUE_25_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[4, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[4, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 3] * GUE_20_Val;
                        }
                        // In column 2, rows 0 and 1 scale their own column-3 value by cour_35_40,
                        // and rows 2 to 4 copy [1,2]. So [1,2] must be filled before [2,2].
                        // Example: [1,2] = 0.8 × 1.1 = 0.88.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 2] == 0)
                        {
                            // Row 0 uses its own [0,3]. With the default pivot 0.8, [0,2] = 0.76 ×
                            // 1.1 = 0.836.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[0, 3] * cour_35_40;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 3] * cour_35_40;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 2] == 0)
                        {
                            // Rows 2 to 4 ignore their own column-3 values and copy [1,2].
                            // Example: 0.88 even in row 4, where [4,3] is 0.9702.
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[2, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2];
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 2] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[3, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2];
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[4, 2] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[4, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2];
                        }
                        // Rows 1 to 4 copy [1,2] into columns 1 and 0. Row 0 is left to the next
                        // loop.
                        for (int i = 1; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // The loop starts at 1, so row 1 also gets [1,2] in columns 1 and 0.
                            // With pivot 0.8 the row reads 0.88, 0.88, 0.88, 0.8 and 0.72.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2];
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[1, 2];
                            }
                        }
                        // Covers row 0 only and chains leftward: [0,1] from [0,2] by cour_37_42,
                        // then [0,0] from [0,1] by cour_32_37. Example: [0,2] = 0.836, [0,1] =
                        // 0.9614, [0,0] = 1.05754.
                        for (int i = 0; i < 1; i++)
                        {
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 2] * cour_37_42;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 1] * cour_32_37;
                            }
                        }

                        // Column 4 comes from column 3 by ccop_35_40, which is 0.9 here. Example:
                        // 0.8 × 0.9 = 0.72.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // Example: from the default chain, rows 0 to 4 get 0.684, 0.72, 0.756,
                            // 0.8316 and 0.87318.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 4] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 4] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Performances[i, 3] * ccop_35_40;
                            }
                        }

                        // With all factors at 1.0, every empty row of column 3 takes the pivot.
                        // Example: 30 in each row.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pabs_37_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Pabs_32_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Pabs_25_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Pabs_20_Val;
                        }
                        // Every ratio is 1.0 in this case, so each row repeats its column-3 value.
                        // The loop still runs, so a ratio changed above takes effect.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * prapport_P_37_42_37_21;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * prapport_P_35_40_35_21;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * prapport_P_32_37_32_21;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * prapport_P_25_30_25_21;
                            }
                        }
                        // Single ×1000 on absorbed power, after the fill.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // Example: if every other cell starts at zero, a pivot of 30 makes
                            // each filled cell 30, and this loop turns each into 30000.
                            for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Amont; j++)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000;
                            }
                        }
                        // The auxiliary column 3 repeats its pivot. Example: 1.5 for Val_Pabs 30
                        // with the default formula.
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Paux_37_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Paux_32_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Paux_25_Val;
                        }
                        if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                        {
                            aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Paux_20_Val;
                        }

                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            // With every auxiliary ratio at 1.0, each row is flat. Example: 1.5
                            // across all five columns before scaling.
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * prapport_P_02_32_32_37;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * prapport_P_21_02_02_32;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * prapport_P_25_30_25_02;
                            }
                            if (aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                            {
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * prapport_Pnull__Pn__32_37_25_30_35_40;
                            }
                        }

                        // Single ×1000 on auxiliary power, after the fill.
                        for (int i = 0; i < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Aval; i++)
                        {
                            for (int j = 0; j < aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Nb_Temp_Amont; j++)
                            {
                                // Example: 1.5 becomes 1500 in each filled cell, on the same scale
                                // as the absorbed-power grid.
                                aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000;
                            }
                        }
                        // Ends the water-water case. Control goes straight to Partie2 with both
                        // power matrices scaled and performance left unscaled.
                        break;
                    // An unlisted cooling system gets no matrices and still reaches Partie2.
                    default:
                        break;
                }
                // For the two listed systems, Partie2 receives absorbed and auxiliary power
                // already multiplied by 1000, the same scale as Pabs_Nom and Pn_Gen.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid);
                // Returned through the base type, as the heating and ECS objects are. The cooling
                // fields need a cast to COMETH_Data_Generateur_Thermodynamique_Gaz_Froid.
                return aCOMETH_Data_Generateur_Thermodynamique_Gaz_Froid;
            }
            else
            {
                // Reached for any mode other than heating, ECS or cooling. The third argument
                // names the property at fault.
                throw new RT_Data_Exception("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
            }
        }
        //---------------------------------------------------------------------------------------------------
        #endregion
    }
}
