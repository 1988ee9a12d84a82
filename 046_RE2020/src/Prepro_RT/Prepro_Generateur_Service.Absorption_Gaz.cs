/*
 * Builds the COMETH description of a single-service gas absorption thermodynamic generator from
 * its RT input, choosing a heating, hot water or cooling output type from the service mode. Every
 * branch follows the same path: create the output, copy the parent id, run
 * Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1, set the temperature axes, the
 * performance, absorbed power and auxiliary power matrices and the nominal values, then run
 * Partie2 and return. Heating and hot water get their matrices from
 * Outils_Prepro_Generateur.InstancePartagee helpers and clone them. Cooling builds its matrices
 * here from a pivot cell [1,3], filling every zero cell with fixed ratios and scaling powers by
 * 1000. Any other mode throws InputDataException.
 */
using System;
using System.Linq;
using RE2020.Extensions;
using RE2020.Entree.Gen;
using RE2020.Extensions.Enums;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.AbsoGaz;

namespace RE2020.Prepro_RT
{
    partial class Prepro_Generateur_Service
    {

        /// <summary>
        /// Methode permettant de cree un generateur thermodynamique absorption
        /// </summary>
        /// <param name="aRT_Generateur_Thermodynamique">classe en entrée de la gestion des inputs arrayparam</param>
        /// <returns>la classe cométh du generateur thermodynamique absorption gaz</returns>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Absorption_Gaz(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique)
        {
            #region Generateur_Thermodynamique_Absorption_Gaz_Chauffage
            // The three service modes are tested in the order Chauffage, ECS, Froid. Each branch
            // returns its own output subtype through the base return type. A mode that matches
            // none of them reaches the final else, which throws InputDataException naming the
            // field Id_FouGen_Mod.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {
                // The concrete heating subtype is created first so that the case code can write
                // its heating-specific fields. The method then returns it as
                // COMETH_Data_Generateur.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage();
                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // Partie1 runs before any case writes fields, and Partie2 runs after the switch.
                // Code added to a case sits between these two copy steps, so if Partie2 writes the
                // same field, its value wins.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage);
                // These five locals start null and are filled only through the ref arguments of
                // the helper chosen by the switch. If no case matches they stay null and are never
                // read.
                double[] lVal_Temp_Amont_Ch = null;
                double[] lVal_Temp_Aval_Ch = null;
                double[,] lPerformances_CH = null;
                double[,] lPuissance_Absorbee_Pleine_Charge_CH = null;
                double[,] lPuissance_Auxi_Pleine_Charge_CH = null;

                // This ratio is passed to every heating helper as the lCOR_Thermo argument. Only
                // the Gahp_eau_eau_classique case replaces it, setting 1.65 before its call.
                double lCOR_Thermo = 1.51;
                // Each case sets the same service id, downstream fluid and two temperature limits,
                // then calls its own matrix helper. The cases differ only in the helper, in the
                // two temperature arguments passed last and in the matrix cell read for the
                // nominal values. An unmatched Sys_Thermo_Abso_Ch runs no case, so the output goes
                // to Partie2 without the fields set here.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch)
                {
                    #region Gahp_air_eau
                    // Standard air-to-water variant. Its downstream temperature argument is
                    // Theta_Aval_Air_Eau_classique and its upstream one is Theta_Amont_Air_Eau,
                    // both cast to int.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.Gahp_air_eau_classique:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // The helper receives the generator name, the certification and pivot
                        // statuses as ints, the single pivot values Val_Pabs, Val_GUE and
                        // Val_Paux_pc, the ratio, the full input matrices and the two
                        // temperatures. It hands back the two axes and the three matrices through
                        // the five ref locals.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_classique_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo,
                                         (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_Ch, ref lVal_Temp_Aval_Ch, ref lPerformances_CH, ref lPuissance_Absorbee_Pleine_Charge_CH, ref lPuissance_Auxi_Pleine_Charge_CH,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_classique, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);
                        // Clone gives the output its own arrays of doubles, so later writes to the
                        // output matrices do not reach the arrays held in the locals, and the
                        // reverse. If the helper leaves any of the five locals null, the matching
                        // Clone call throws NullReferenceException.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont = (double[])lVal_Temp_Amont_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval = (double[])lVal_Temp_Aval_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances = (double[,])lPerformances_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_CH.Clone();
                        // The axis counts are taken from the cloned arrays rather than set by
                        // hand, so they always match the lengths the helper produced.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval.Length;
                        // The nominal values are read from cell [2,3]. The helper's matrices
                        // therefore need at least 3 rows and 4 columns, or this line throws
                        // IndexOutOfRangeException.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        // The nominal output is absorbed power times performance at the same cell.
                        // For example, Pabs 30 and performance 1.5 at [2,3] give Pn_Gen 45, in
                        // whatever unit the helper used for absorbed power; no factor 1000 is
                        // applied here.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pn_Gen =   lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] *
                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances[2, 3];
                        // Leaving the switch here leads straight to Partie2, so nothing set in
                        // this case is touched again before the copy.
                        break;
                    #endregion
                    #region Gahp_air_eau_haute_temperature
                    // High-temperature air-to-water variant. It matches the standard case except
                    // for its helper and the downstream temperature argument
                    // Theta_Aval_Air_Eau_haute_temperature; the upstream argument is the same
                    // Theta_Amont_Air_Eau.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.Gahp_air_eau_hautetemperature:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // This call passes the default ratio 1.51, since this case leaves
                        // lCOR_Thermo unchanged.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo,
                                         (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_Ch, ref lVal_Temp_Aval_Ch, ref lPerformances_CH, ref lPuissance_Absorbee_Pleine_Charge_CH, ref lPuissance_Auxi_Pleine_Charge_CH,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_haute_temperature, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont = (double[])lVal_Temp_Amont_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval = (double[])lVal_Temp_Aval_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances = (double[,])lPerformances_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval.Length;
                        // The nominal cell is the same [2,3] as in the standard air-to-water case.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pn_Gen =
                           lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] *
                           lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances[2, 3];
                        break;

                    #endregion
                    #region Gahp_eau_glycolee_eau_classique
                    // Standard glycol-water-to-water variant, called with
                    // Theta_Aval_Eau_glycolee_Eau_classique downstream and
                    // Theta_Amont_Eau_Glycolee_Eau upstream.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.Gahp_eauglyco_eau_classique:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        // This helper receives the same argument list as the air-to-water helpers,
                        // including the default ratio 1.51.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                                        aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                         aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_Ch, ref lVal_Temp_Aval_Ch, ref lPerformances_CH, ref lPuissance_Absorbee_Pleine_Charge_CH, ref lPuissance_Auxi_Pleine_Charge_CH,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_classique, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);

                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont = (double[])lVal_Temp_Amont_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval = (double[])lVal_Temp_Aval_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances = (double[,])lPerformances_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval.Length;
                        // Unlike the air-to-water cases, the nominal values come from column 0 of
                        // row 2, that is [2,0] rather than [2,3]. For example, Pabs 25 and
                        // performance 1.4 there give Pn_Gen 35.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] *
                                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances[2, 0];
                        break;
                    #endregion
                    #region Gahp_eau_glycolee_eau_hautetemperature
                    // High-temperature glycol-water variant. It uses the same upstream argument as
                    // the standard one, the downstream argument
                    // Theta_Aval_Eau_glycolee_Eau_haute_temperature and the same nominal cell
                    // [2,0].
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.Gahp_eauglyco_eau_hautetemperature:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                                        aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                         aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_Ch, ref lVal_Temp_Aval_Ch, ref lPerformances_CH, ref lPuissance_Absorbee_Pleine_Charge_CH, ref lPuissance_Auxi_Pleine_Charge_CH,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_haute_temperature, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);

                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont = (double[])lVal_Temp_Amont_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval = (double[])lVal_Temp_Aval_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances = (double[,])lPerformances_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval.Length;
                        // Nominal values are read from [2,0], as in the standard glycol-water
                        // case.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] *
                                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances[2, 0];
                        break;
                    #endregion
                    #region Gahp_eau_eau
                    // Water-to-water variant, the only heating case with its own ratio.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.Gahp_eau_eau_classique:
                        // This overwrites the 1.51 default before the helper call below reads it.
                        // Since lCOR_Thermo is local to this branch, the change is limited to this
                        // call.
                        lCOR_Thermo = 1.65;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // The temperature arguments here are Theta_Aval_Eau_Eau and
                        // Theta_Amont_Eau_Eau.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                         aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo, (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                         aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_Ch, ref lVal_Temp_Aval_Ch, ref lPerformances_CH, ref lPuissance_Absorbee_Pleine_Charge_CH, ref lPuissance_Auxi_Pleine_Charge_CH,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);

                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont = (double[])lVal_Temp_Amont_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval = (double[])lVal_Temp_Aval_Ch.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances = (double[,])lPerformances_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_CH.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Val_Temp_Aval.Length;
                        // The nominal cell for water-to-water is [2,1]. For example, Pabs 20 and
                        // performance 1.6 there give Pn_Gen 32.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] *
                                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage.Matrice_Performances[2, 1];
                        break;
                        #endregion
                }
                // This runs for every heating path, including an unmatched system type, after the
                // switch has written the matrices.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage);
                return lCOMETH_Generateur_Thermodynamique_AbsoGaz_Chauffage;
            }
            #endregion
            #region Generateur_Thermodynamique_Absorption_Gaz_ECS
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {
                // Hot water branch. It has the same structure as heating, with its own output
                // subtype, ratio and helpers, and it reads the nominal values from row 4 instead
                // of row 2.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs();
                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // Partie1 runs here as in the other branches, before the case fields are written.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs);
                double[] lVal_Temp_Amont_ECS = null;
                double[] lVal_Temp_Aval_ECS = null;
                double[,] lPerformances_ECS = null;
                double[,] lPuissance_Absorbee_Pleine_Charge_ECS = null;
                double[,] lPuissance_Auxi_Pleine_Charge_ECS = null;

                // A single ratio of 1.13 is shared by all three hot water cases, and no case
                // changes it.
                double lCOR_Thermo_ECS = 1.13;
                // Sys_Thermo_Abso_Ecs selects the helper. An unmatched value leaves the five
                // locals null and goes straight to Partie2.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs)
                {
                    #region Gahp_air_eau_haute_temperature
                    // Air-to-water hot water calls the high-temperature air-to-water Ecs helper,
                    // with Theta_Aval_ECS downstream and Theta_Amont_Air_Eau upstream.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.Gahp_air_eau_ECS:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Ecs;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // As in heating, the helper fills the five ref locals. They are cloned
                        // below, so the output does not share arrays with them.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo_ECS,
                                         (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_ECS, ref lVal_Temp_Aval_ECS, ref lPerformances_ECS, ref lPuissance_Absorbee_Pleine_Charge_ECS, ref lPuissance_Auxi_Pleine_Charge_ECS,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Amont = (double[])lVal_Temp_Amont_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Aval = (double[])lVal_Temp_Aval_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Performances = (double[,])lPerformances_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Aval.Length;
                        // Row 4 is read, so the helper's matrices need at least 5 rows; the column
                        // here is 3.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] *
                                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Performances[4, 3];
                        break;
                    #endregion
                    #region Gahp_eau_glycolee_eau
                    // Glycol-water hot water uses the high-temperature glycol-water Ecs helper,
                    // with the same Theta_Aval_ECS downstream argument and
                    // Theta_Amont_Eau_Glycolee_Eau upstream.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.Gahp_eauglyco_eau_ECS:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Ecs;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo_ECS,
                                         (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_ECS, ref lVal_Temp_Aval_ECS, ref lPerformances_ECS, ref lPuissance_Absorbee_Pleine_Charge_ECS, ref lPuissance_Auxi_Pleine_Charge_ECS,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Amont = (double[])lVal_Temp_Amont_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Aval = (double[])lVal_Temp_Aval_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Performances = (double[,])lPerformances_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Aval.Length;
                        // The nominal cell is [4,0]. For example, Pabs 18 and performance 1.2 give
                        // Pn_Gen 21.6.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] *
                                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Performances[4, 0];
                        break;
                    #endregion
                    #region Gahp_eau_eau
                    // Water-to-water hot water is called with Theta_Aval_ECS and
                    // Theta_Amont_Eau_Eau, and its nominal cell is [4,1]. Unlike heating, it keeps
                    // the shared 1.13 ratio.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.Gahp_eau_eau_ECS:
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Ecs;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Id_Fl_Aval = E_Id_Fluide.Eau;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ecs(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee, (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs, aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo_ECS,
                                         (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_pc, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.GUE, aRT_Generateur_Thermodynamique.Paux_pc, aRT_Generateur_Thermodynamique.COR,
                                         ref lVal_Temp_Amont_ECS, ref lVal_Temp_Aval_ECS, ref lPerformances_ECS, ref lPuissance_Absorbee_Pleine_Charge_ECS, ref lPuissance_Auxi_Pleine_Charge_ECS,
                                         (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);

                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Amont = (double[])lVal_Temp_Amont_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Aval = (double[])lVal_Temp_Aval_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Performances = (double[,])lPerformances_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])lPuissance_Absorbee_Pleine_Charge_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])lPuissance_Auxi_Pleine_Charge_ECS.Clone();
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Nb_Temp_Amont = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Amont.Length;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Nb_Temp_Aval = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Val_Temp_Aval.Length;
                        // The nominal values are read from [4,1], so the matrices need at least 5
                        // rows and 2 columns.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Pabs_Nom = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] *
                                                                                                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs.Matrice_Performances[4, 1];
                        break;
                        #endregion
                }
                // This runs for every hot water path, including an unmatched system type.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs);
                return lCOMETH_Generateur_Thermodynamique_AbsoGaz_Ecs;
            }
            #endregion
            #region Generateur_Thermodynamique_Absorption_Gaz_Froid
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Froid)
            {
                // Cooling branch, where the matrices are built without a helper. Each system case
                // fixes both temperature axes and lets Initialize_Matrice_Data_Generateur size the
                // matrices. It then writes pivot data according to the certification status and
                // computes Pn_Gen. Finally it fills every cell still zero from its neighbours with
                // fixed ratios and scales both power matrices by 1000.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid();
                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid);
                // The ratio starts at 0 and is set to 0.7 or 1.00 only on the FicheAvecCycle path;
                // the Certifié path never reads it.
                double lCOR_Thermo = 0;

                // moyenne des Performances entrées
                double lPer_25_10_35 = 1.15;
                // Performance ratios used by the LiBr fill-in for rows 0 and 1: column 2 is column
                // 3 × 1.20, column 1 is column 2 × 1.15 and column 0 is column 1 × 1.15. Column 4
                // for every row is 0.80 × column 3.
                double lPer_25_10_25 = 1.15;
                double lPer_25_10_15 = 1.20;
                double lPer_25_10_7 = 0.80;
                // moyenne des Puissances absorbées entrées
                double lPabs_00_40_ = 1.03;
                // Absorbed power ratios used by the LiBr fill-in for every row: columns 2, 1 and 0
                // each take 1.03 × the column to their right, and column 4 takes 0.97 × column 3.
                double lPabs_25_35_08 = 1.03;
                double lPabs_25_35_15 = 1.03;
                double lPabs_25_35_25 = 0.97;
                // moyenne des Puissances des auxiliaires entrées
                double lPe_P_25_10_07 = 0.9;
                // Auxiliary ratios used by the LiBr fill-in: columns 2, 1 and 0 each take 0.9 ×
                // the column to their right, and column 4 takes 1 × column 3. The NH3H2O case has
                // its own ratio set and does not read these twelve values.
                double lPe_P_25_10_15 = 0.9;
                double lPe_P_25_10_25 = 0.9;
                double lPe_P_25_10_35 = 1;

                // Sys_Thermo_Abso_Fr picks the absorbent pair. Any other value runs no case, so
                // the output reaches Partie2 without the temperature axes, matrices or Pn_Gen
                // being set here.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr)
                {
                    // Single-effect LiBr-water case.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.MonoEffetSimpleLiBrH2O:
                        // valeurs des performances entrées
                        double lPer_35_2_07 = 0.9;
                        // Column 3 performance ratios: row 0 comes from row 1 × 0.9 and row 2 from
                        // row 1 × 1.1, while rows 3 and 4 of that column copy row 2 directly.
                        double lPer_35_2_15 = 1.1;
                        double lPer_35_2_25 = 1.1;
                        double lPer_35_2_35 = 1.1;
                        // valeurs des puissances absorbées entrées
                        double lPabs_35_2_07 = 1.0;
                        // The absorbed power ratios along column 3 are all 1.0, so empty cells in
                        // that column take the pivot value unchanged.
                        double lPabs_35_2_15 = 1.0;
                        double lPabs_35_2_25 = 1.0;
                        double lPabs_35_2_35 = 1.0;
                        // valeurs des puissances des auxilaires entrées
                        double lPe_P_35_2_07 = 1.0;
                        // The auxiliary ratios along column 3 are also all 1.0.
                        double lPe_P_35_2_15 = 1.0;
                        double lPe_P_35_2_25 = 1.0;
                        double lPe_P_35_2_35 = 1.0;

                        // The service id and downstream fluid are fixed for both cooling cases,
                        // whatever the input says.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Froid;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Id_Fl_Aval = E_Id_Fluide.Eau;
                        // Upstream axis of five values, from 5 to 45 in steps of 10.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Val_Temp_Amont = new double[] { 5, 15, 25, 35, 45 };
                        // Downstream axis of five values, from 4 to 26 in steps of 5.5. The fill
                        // loops walk rows up to Nb_Temp_Aval and columns up to Nb_Temp_Amont, so
                        // the pivot [1,3] pairs downstream 9.5 with upstream 35.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                        // matrice performances, pabs et paux
                        Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid);

                        // Cooling copies the upstream maximum and the downstream minimum, the
                        // opposite pair from the heating and hot water branches.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                        #region public pour cometh
                        // The pivot has two input sources: Certifié copies the full input
                        // matrices, and FicheAvecCycle builds only cell [1,3] from single values.
                        // Any other Statut_Donnee skips both, so the matrices stay as
                        // Initialize_Matrice_Data_Generateur made them and Pabs_Nom is not set
                        // here.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Certifié)
                        {
                            // All three input pivots at [1,3] must be non-zero. The fill-in below
                            // derives empty cells from them, and a zero pivot would leave every
                            // derived cell at zero, so each check throws InputDataException
                            // instead.
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000; //en W
                            else
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                            // Each copy loop is bounded by the output matrix sizes, so the input
                            // arrays must be at least that large in both directions, or an
                            // IndexOutOfRangeException follows; extra input cells are ignored.
                            // Values are copied as entered and multiplied by 1000 further down.
                            for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++i)
                                for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++j)
                                    lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];

                            // Performance values are copied as entered and are never scaled
                            // afterwards.
                            for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances.GetLength(0); ++i)
                                for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances.GetLength(1); ++j)
                                    lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];

                            // Auxiliary powers are copied here and converted by the factor 1000
                            // after the fill-in.
                            for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); ++i)
                                for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); ++j)
                                    lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];


                            // The correction calls run after the copy, so they act on the output
                            // matrices: the performance matrix with factor 0.9 and the auxiliary
                            // matrix with factor 1.1. The helper also receives the input
                            // generator, and what it changes is decided there. The absorbed power
                            // matrix gets no such call.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.FicheAvecCycle)
                        {
                            // Cycle C50 gives a ratio of 0.7, and every other Cycle_Fr value gives
                            // 1.00.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.C50)
                                lCOR_Thermo = 0.7;                       //c50
                            else
                                lCOR_Thermo = 1.00;                       //c80 ou c100

                            // Pabs : La matrice des puissances absorbées est obligatoirement fournie renselignée
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // Only the pivot cell of the absorbed power matrix is written
                                // here; every other cell is left to the fill-in below.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000; //en W
                                // The cell stays unscaled like the other matrix cells, because the
                                // factor 1000 is applied to the whole matrix after the fill-in.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                            // GUE = COP : Par défaut on le met à 0,8 * pont d'entrée et COR min 
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Par_defaut)
                            {
                                // With a default GUE status the entered pivot must be non-zero,
                                // and the performance pivot becomes 0.8 × Val_GUE, capped at the
                                // ratio: Val_GUE 1.0 with C50 gives min(0.8, 0.7) = 0.7, and
                                // Val_GUE 0.8 with C80 gives min(0.64, 1.00) = 0.64. Any other
                                // status ignores Val_GUE and uses 0.8 × ratio, which is 0.56 for
                                // C50 and 0.8 otherwise.
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0)
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo);

                            }
                            else
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] = 0.8 * lCOR_Thermo;
                            // Paux                                 
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Par_defaut)
                            {
                                // With a default status the entered Val_Paux_pc must be non-zero,
                                // and the pivot is the larger of 1.2 × Val_Paux_pc and 0.0416 ×
                                // Val_Pabs: Val_Paux_pc 0.5 and Val_Pabs 20 give max(0.6, 0.832) =
                                // 0.832. Any other status gives max(0.4, 0.05 × Val_Pabs), which
                                // is 1.0 for Val_Pabs 20 and 0.4 for Val_Pabs 5.
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0)
                                    throw new InputDataException("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                // Val_Pabs was already checked as non-zero above, so the second
                                // term of the maximum is always defined from a real input.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                            else
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                        }
                        // The nominal output is computed from the pivot cells before the power
                        // matrix is scaled, hence the explicit factor 1000: pivot absorbed power
                        // 20 and pivot performance 0.7 give 20 × 0.7 × 1000 = 14000. When neither
                        // status branch ran, it reads whatever the pivot cells hold.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * 1000;
                        #endregion

                        #region interne 
                        // GUE
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * lPer_35_2_07;
                        // Together with the [0,3] line above, this fills column 3 outward from the
                        // pivot: [0,3] = [1,3] × 0.9, [2,3] = [1,3] × 1.1, then rows 3 and 4 copy
                        // [2,3]. With pivot 0.7 this gives 0.63, 0.77, 0.77 and 0.77. Only cells
                        // still at zero are written, so an entered value of exactly 0 counts as
                        // missing and is replaced.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * lPer_35_2_15;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3];
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[4, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[4, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3];
                        // Rows 2 up to Nb_Temp_Aval take columns 0 to 2 from [2,3] unchanged, so
                        // this loop must stay after [2,3] is filled. With pivot 0.7, each empty
                        // cell becomes 0.77.
                        for (int i = 2; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 2] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3];
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3];
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3];
                        }
                        // Rows 0 and 1 instead chain leftward from their own column 3: column 2 is
                        // column 3 × 1.20, column 1 is column 2 × 1.15 and column 0 is column 1 ×
                        // 1.15. For row 1 with 0.7 this gives 0.84, 0.966 and 1.1109. Each step
                        // reads the cell written just before it, so the order inside the loop
                        // matters.
                        for (int i = 0; i < 2; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 2] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 3] * lPer_25_10_15;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 2] * lPer_25_10_25;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] * lPer_25_10_35;
                        }

                        // Column 4 of every row is 0.80 × column 3, so row 1 with 0.7 gives 0.56.
                        // This loop runs last so that every row already holds its column 3 value.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 4] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 4] = lPer_25_10_7 * lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 3];
                        }


                        // Puissances absobees
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs_35_2_07;
                        // Absorbed power column 3 is filled the same way, but every ratio is 1.0,
                        // so empty rows 0, 2, 3 and 4 end up with the pivot value; rows 3 and 4
                        // chain from the row above.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs_35_2_15;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * lPabs_35_2_25;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * lPabs_35_2_35;
                        // Each row then fills leftward at 1.03 per step, and column 4 takes 0.97 ×
                        // column 3. With 20 in column 3 this gives 20.6, 21.218 and 21.85454 for
                        // columns 2, 1 and 0, and 19.4 for column 4.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPabs_25_35_08;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lPabs_25_35_15;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lPabs_00_40_;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPabs_25_35_25;
                        }

                        // After filling, every cell within Nb_Temp_Aval × Nb_Temp_Amont is
                        // multiplied by 1000, including cells copied from a certified input, so
                        // the matrix uses the same factor as Pabs_Nom. This must follow the
                        // fill-in, because the fill ratios work on the unscaled values.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Amont; ++j)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                        }


                        // Puissances auxiliaires à pleine charge
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lPe_P_35_2_07;
                        // Auxiliary column 3 copies from row 1 and then down the column, since its
                        // ratios are all 1.0.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lPe_P_35_2_15;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * lPe_P_35_2_25;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * lPe_P_35_2_35;
                        // Leftward steps multiply by 0.9 each, and column 4 takes 1 × column 3.
                        // With 0.832 in column 3 this gives 0.7488, 0.67392 and 0.606528 for
                        // columns 2, 1 and 0, and 0.832 for column 4.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lPe_P_25_10_25;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lPe_P_25_10_15;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lPe_P_25_10_07;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lPe_P_25_10_35;
                        }

                        // Auxiliary powers are scaled by 1000 last, like the absorbed power
                        // matrix, while the performance matrix stays unscaled.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Amont; ++j)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                        }
                        #endregion
                        // The LiBr case ends here, and Partie2 runs after the switch.
                        break;
                    // Single-effect ammonia-water case. It handles the axes, status branches and
                    // conversions as the LiBr case does, but with a shifted upstream axis and its
                    // own fill ratios.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.MonoEffetSimpleNH3H2O:
                        // moyennes des Performances entrées
                        double lPer_Amont_0 = 1.1;
                        double lPer_Amont_1 = 1.15;
                        double lPer_Amont_2 = 1.1;
                        double lPer_Amont_4 = 0.9;

                        // moyennes des Puissances absorbées entrées
                        double lPa_Amont_0 = 1;
                        // The absorbed power and auxiliary ratios in this case are all 1, so empty
                        // cells in a row copy that row's column 3 value.
                        double lPa_Amont_1 = 1;
                        double lPa_Amont_2 = 1;
                        double lPa_Amont_4 = 1;

                        // moyennes des Puissances des auxiliaires entrées
                        double lPe_P_Amont_0 = 1;
                        double lPe_P_Amont_1 = 1;
                        double lPe_P_Amont_2 = 1;
                        double lPe_P_Amont_4 = 1;

                        // valeurs des performances entrées
                        lPer_35_2_07 = 0.95;
                        // Column 3 performance ratios chain down the rows: [0,3] = [1,3] × 0.95,
                        // [2,3] = [1,3] × 1.05, [3,3] = [2,3] × 1.1 and [4,3] = [3,3] × 1.05.
                        lPer_35_2_15 = 1.05;
                        lPer_35_2_25 = 1.1;
                        lPer_35_2_35 = 1.05;
                        // valeurs des puissances absorbées entrées
                        lPabs_35_2_07 = 1.0;
                        // The absorbed power column ratios stay at 1.0, as in the LiBr case.
                        lPabs_35_2_15 = 1.0;
                        lPabs_35_2_25 = 1.0;
                        lPabs_35_2_35 = 1.0;
                        // valeurs des puissances des auxilaires entrées
                        lPe_P_35_2_07 = 1.0;
                        // The auxiliary column ratios also stay at 1.0.
                        lPe_P_35_2_15 = 1.0;
                        lPe_P_35_2_25 = 1.0;
                        lPe_P_35_2_35 = 1.0;

                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Froid;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Id_Fl_Aval = E_Id_Fluide.Eau;
                        // The upstream axis is shifted by half a step from the LiBr case, running
                        // from 2.5 to 42.5 in steps of 10; the downstream axis is the same.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Val_Temp_Amont = new double[] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Val_Temp_Aval = new double[] { 4, 9.5, 15, 20.5, 26 };
                        // matrice performances, pabs et paux
                        Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid);
                        // As in the LiBr case, cooling copies the upstream maximum and the
                        // downstream minimum.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                        #region public pour cometh
                        // This certified path works as in the LiBr case: each input pivot at [1,3]
                        // must be non-zero, then the three input matrices are copied over the
                        // output sizes and corrected with 0.9 and 1.1.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Certifié)
                        {
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000; //en W
                            else
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                            // A zero input performance pivot would leave every derived performance
                            // cell at zero, hence the exception.
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0)
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                            // The input absorbed power matrix must cover the output size in both
                            // dimensions.
                            for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); ++i)
                                for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); ++j)
                                    lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];

                            for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances.GetLength(0); ++i)
                                for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances.GetLength(1); ++j)
                                    lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];

                            for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); ++i)
                                for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); ++j)
                                    lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];


                            // The correction calls come after the copy, as in the LiBr case, so
                            // they work on the output matrices.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances, aRT_Generateur_Thermodynamique, 0.9);
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, 1.1);
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.FicheAvecCycle)
                        {
                            // The cycle ratio, pivot formulas and error checks match the LiBr
                            // case. For C100 with default statuses, Val_GUE 1.1, Val_Paux_pc 0.3
                            // and Val_Pabs 10, the pivots become min(0.88, 1.00) = 0.88 and
                            // max(0.36, 0.416) = 0.416.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.C50)
                                lCOR_Thermo = 0.7;                       //c50
                            else
                                lCOR_Thermo = 1.00;                       //c80 ou c100

                            // Pabs : La matrice des puissances absorbées est obligatoirement fournie renselignée
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // Pabs_Nom and the matrix pivot come from the same Val_Pabs; only
                                // Pabs_Nom is scaled at this point.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000; //en W
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                                throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                            // GUE = COP : Par défaut on le met à 0,8 * pont d'entrée et COR min 
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Par_defaut)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0)
                                    throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique);

                                // Val_GUE 0.6 with C50 gives min(0.48, 0.7) = 0.48.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, lCOR_Thermo);
                            }
                            else
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] = 0.8 * lCOR_Thermo;

                            // Paux                                 
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Par_defaut)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0)
                                    throw new InputDataException("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);

                                // Both terms are in the unscaled unit of the matrix cells.
                                // Val_Paux_pc 0.5 and Val_Pabs 20 give max(0.6, 0.832) = 0.832.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] =
                                                                                                    Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                            else
                            {
                                // With a non-default status Val_Paux_pc is not read, so Val_Pabs
                                // 10 gives max(0.4, 0.5) = 0.5.
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] =
                                                                        Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                        }
                        // This is computed before the fill-in and the 1000 scaling, as in the LiBr
                        // case, so pivots 10 and 0.88 give 8800.
                        lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Pn_Gen = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * 1000;
                        #endregion

                        #region interne
                        // GUE
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * lPer_35_2_07;
                        // Starting from the pivot performance, empty column 3 cells become, for
                        // pivot 0.56: [0,3] 0.532, [2,3] 0.588, [3,3] 0.6468 and [4,3] 0.67914.
                        // Rows 3 and 4 chain from the row above, so this order must be kept.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * lPer_35_2_15;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 3] * lPer_35_2_25;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[4, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[4, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 3] * lPer_35_2_35;
                        // Column 2 of rows 0 and 1 comes from their own column 3 × 1.1, giving
                        // 0.5852 and 0.616 in the example. Rows 2 to 4 then copy [1,2], so [1,2]
                        // must be filled before them.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 2] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[0, 3] * lPer_Amont_2;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 3] * lPer_Amont_2;
                        // Rows 2, 3 and 4 of column 2 copy [1,2] unchanged, 0.616 in the example,
                        // rather than using their own column 3.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 2] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[2, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2];
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 2] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[3, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2];
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[4, 2] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[4, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2];
                        // Rows 1 up to Nb_Temp_Aval take columns 0 and 1 from [1,2] unchanged,
                        // 0.616 in the example.
                        for (int i = 1; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2];
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[1, 2];
                        }
                        // Row 0 alone chains leftward from its own column 2: 0.5852 × 1.15 =
                        // 0.67298, then × 1.1 = 0.740278.
                        for (int i = 0; i < 1; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 2] * lPer_Amont_1;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 1] * lPer_Amont_0;
                        }

                        // Column 4 is 0.9 × column 3 for every row, so row 1 in the example gives
                        // 0.504.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 4] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 4] = lPer_Amont_4 * lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Performances[i, 3];
                        }


                        // Puissances absobees
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs_35_2_07;
                        // Absorbed power column 3 chains down from the pivot with ratios of 1.0,
                        // so the empty cells there take the pivot value.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * lPabs_35_2_15;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * lPabs_35_2_25;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * lPabs_35_2_35;
                        // Each row then copies column 3 into columns 2, 1, 0 and 4 when they are
                        // empty, since every ratio here is 1.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPa_Amont_2;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * lPa_Amont_1;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * lPa_Amont_0;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * lPa_Amont_4;
                        }

                        // The absorbed power matrix is scaled by 1000 after the fill-in, matching
                        // the factor used for Pabs_Nom and Pn_Gen.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Amont; ++j)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] *= 1000;
                        }


                        // Puissances auxiliaires à pleine charge
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lPe_P_35_2_07;
                        // Auxiliary column 3 is filled down from the pivot with ratios of 1.0.
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * lPe_P_35_2_15;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * lPe_P_35_2_25;
                        if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                            lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * lPe_P_35_2_35;
                        // Every empty auxiliary cell in a row takes its column 3 value, since all
                        // four ratios are 1.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lPe_P_Amont_2;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * lPe_P_Amont_1;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * lPe_P_Amont_0;
                            if (lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * lPe_P_Amont_4;
                        }

                        // The auxiliary matrix is scaled last, and the performance matrix is left
                        // as it is.
                        for (int i = 0; i < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Aval; ++i)
                        {
                            for (int j = 0; j < lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Nb_Temp_Amont; ++j)
                                lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid.Matrice_Puissance_Auxi_Pleine_Charge[i, j] *= 1000;
                        }
                        #endregion
                        // The NH3H2O case ends here, and Partie2 follows.
                        break;
                }

                // This runs for both cooling cases and for an unmatched system type.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid);
                // The cooling subtype is returned as the base generator type, like the other two
                // branches.
                return lCOMETH_Generateur_Thermodynamique_AbsoGaz_Froid;
            }
            #endregion
            else throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
        }
    }
}
