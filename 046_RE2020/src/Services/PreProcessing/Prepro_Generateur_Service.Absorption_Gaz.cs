/*
 * Turns one absorption-gas generator input into a container for heating, hot water or cooling, as
 * Id_FouGen_Mod selects, and throws InputDataException for any other mode. For heating and hot
 * water, the input's declared values, pivot statuses and full matrices go to a per-system helper
 * on Outils_Prepro_Generateur.InstancePartagee. The container keeps copies of the five arrays that
 * helper returns, and the nominal absorbed power and Pn_Gen are read from one fixed cell per
 * system. Cooling builds its tables in place. It fixes five-point grids and sets the pivot cell
 * [1, 3] from certified matrices or declared values. Every zero cell is then derived from that
 * pivot by fixed ratios, and only then are the power matrices multiplied by 1000.
 */
using RE2020.Core;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;

namespace RE2020.Services.PreProcessing
{
    partial class Prepro_Generateur_Service
    {
        

        /// <summary>
        /// Builds a single-service gas absorption generator for heating, hot water or cooling,
        /// according to Id_FouGen_Mod. The steps always run in the same order: parent link,
        /// Partie1, the table build for the system type, then Partie2. Input power values are read
        /// in kW, and the cooling branch converts its matrices to W. A zero pivot in a required
        /// input throws InputDataException.
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Absorption_Gaz(RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible aRT_Generateur_Thermodynamique)
        {

            // 1. Data_Gene Thermo 

            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Chauffage)
            {

                // Each service has its own container type, and the Id_Parent link is set on it
                // before Partie1 copies the shared data.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage Data_Gene_Chauf_Thermo = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Chauffage();
                Data_Gene_Chauf_Thermo.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;

                // Partie1 runs before any case assigns Id_Fou_Gen, the temperature limits or the
                // matrices. Where a case writes the same members, its values replace whatever
                // Partie1 put there.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, Data_Gene_Chauf_Thermo);

                // These start as null and are only filled by the ref parameters of the matched
                // helper call.
                double[] Val_Temp_Amont = null;
                double[] Val_Temp_Aval = null;
                double[,] Matrice_Performances = null;
                double[,] Matrice_Puissance_Absorbee_Pleine_Charge = null;
                double[,] Matrice_Puissance_Auxi_Pleine_Charge = null;

                // A local, set afresh on each call and passed as the sixth argument of every
                // heating helper, just after Val_GUE. A change made by one case therefore cannot
                // reach another call.
                double aFacteurNEE_Gaz_1_51 = 1.51;

                // There is no default case. A system value matching no case leaves the temperature
                // arrays and matrices of the container unset, and Partie2 still runs on it.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ch)
                {
                    // Classic air-water heating passes Theta_Aval_Air_Eau_classique as the
                    // downstream argument and Theta_Amont_Air_Eau as the upstream one, both cast
                    // to int for the helper.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique:


                        // Every heating case sets the same service and the same water fluid. Only
                        // the helper, its two temperature arguments and the nominal cell differ
                        // between the cases.
                        Data_Gene_Chauf_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Data_Gene_Chauf_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        // The downstream maximum and upstream minimum go to the container
                        // unchanged. They are not passed to the helper, which receives only the
                        // two int temperature arguments at the end of its list.
                        Data_Gene_Chauf_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Chauf_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;



                        // The helper receives the input's statuses and declared pivots (Val_Pabs,
                        // Val_GUE, Val_Paux_pc) together with the full input matrices Pabs, GUE,
                        // Paux_pc and COR. Its outputs come back through the five ref locals.
                        // Which inputs it actually uses, for example on Statut_Donnee, is decided
                        // inside the helper.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_classique_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                              aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                              aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                              aFacteurNEE_Gaz_1_51,
                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                              aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                              aRT_Generateur_Thermodynamique.Pabs,
                                                                                              aRT_Generateur_Thermodynamique.GUE,
                                                                                              aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                              aRT_Generateur_Thermodynamique.COR,
                                                                                              ref Val_Temp_Amont,
                                                                                              ref Val_Temp_Aval,
                                                                                              ref Matrice_Performances,
                                                                                              ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                              ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                              (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_classique,
                                                                                              (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);




                        // The helper fills these locals through ref parameters, and the container
                        // gets its own copies, so later changes to one array do not reach the
                        // other. A helper that leaves any of them null makes Clone throw
                        // NullReferenceException.
                        Data_Gene_Chauf_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Chauf_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        // The counts are taken from the cloned arrays, so they always match the
                        // array lengths stored on the container.
                        Data_Gene_Chauf_Thermo.Nb_Temp_Amont = Data_Gene_Chauf_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Chauf_Thermo.Nb_Temp_Aval = Data_Gene_Chauf_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Chauf_Thermo.Pabs_Nom = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        // For air-water heating the nominal point is cell [2, 3], and Pn_Gen is
                        // absorbed power times performance there. The values are taken from the
                        // matrices exactly as the helper returns them, with no ×1000. Example: 30
                        // × 1.4 = 42.
                        Data_Gene_Chauf_Thermo.Pn_Gen = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Data_Gene_Chauf_Thermo.Matrice_Performances[2, 3];
                        break;


                    // High-temperature air-water heating repeats the classic steps. Only the
                    // helper and its downstream argument, Theta_Aval_Air_Eau_haute_temperature,
                    // change, and the upstream argument is still Theta_Amont_Air_Eau.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_haute_temperature:

                        Data_Gene_Chauf_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Data_Gene_Chauf_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        Data_Gene_Chauf_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Chauf_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                        // The ref locals are shared by all heating cases, but only one case runs
                        // per call, so after this call they hold this helper's output alone.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                      aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                                      aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                                      aFacteurNEE_Gaz_1_51,
                                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                                      aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                                      aRT_Generateur_Thermodynamique.Pabs,
                                                                                                      aRT_Generateur_Thermodynamique.GUE,
                                                                                                      aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                                      aRT_Generateur_Thermodynamique.COR,
                                                                                                      ref Val_Temp_Amont,
                                                                                                      ref Val_Temp_Aval,
                                                                                                      ref Matrice_Performances,
                                                                                                      ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                                      ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                                      (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Eau_haute_temperature,
                                                                                                      (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);




                        // As in the classic case, the container receives fresh copies. The arrays
                        // it stores are independent of the locals the helper filled.
                        Data_Gene_Chauf_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Chauf_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Nb_Temp_Amont = Data_Gene_Chauf_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Chauf_Thermo.Nb_Temp_Aval = Data_Gene_Chauf_Thermo.Val_Temp_Aval.Length;


                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Chauf_Thermo.Pabs_Nom = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3];
                        // For high-temperature air-water, the same cell [2, 3] is used as for the
                        // classic variant.
                        Data_Gene_Chauf_Thermo.Pn_Gen = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Data_Gene_Chauf_Thermo.Matrice_Performances[2, 3];


                        break;



                    // Glycol-water heating passes Theta_Aval_Eau_glycolee_Eau_classique
                    // downstream. Its upstream argument, Theta_Amont_Eau_Glycolee_Eau, is shared
                    // with the high-temperature glycol case.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_classique:


                        Data_Gene_Chauf_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Data_Gene_Chauf_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        Data_Gene_Chauf_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Chauf_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                        // The helper is called with the same argument list as the air-water
                        // helpers, apart from the two temperature arguments at the end.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_classique_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                                        (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                                        (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                        aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                                        aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                                        aFacteurNEE_Gaz_1_51,
                                                                                                        (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                                        aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                                        aRT_Generateur_Thermodynamique.Pabs,
                                                                                                        aRT_Generateur_Thermodynamique.GUE,
                                                                                                        aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                                        aRT_Generateur_Thermodynamique.COR,
                                                                                                        ref Val_Temp_Amont,
                                                                                                        ref Val_Temp_Aval,
                                                                                                        ref Matrice_Performances,
                                                                                                        ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                                        ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                                        (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_classique,
                                                                                                        (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);



                        // The copies and counts follow the same rule as in the air-water cases. A
                        // null output from this helper throws here, before any nominal value is
                        // read.
                        Data_Gene_Chauf_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Chauf_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Nb_Temp_Amont = Data_Gene_Chauf_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Chauf_Thermo.Nb_Temp_Aval = Data_Gene_Chauf_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Chauf_Thermo.Pabs_Nom = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        // For glycol-water sources the nominal cell is in column 0 instead of
                        // column 3. Example: 25 × 1.3 = 32.5.
                        Data_Gene_Chauf_Thermo.Pn_Gen = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * Data_Gene_Chauf_Thermo.Matrice_Performances[2, 0];

                        break;


                    // High-temperature glycol-water heating differs from the classic glycol case
                    // only in its helper and its downstream argument,
                    // Theta_Aval_Eau_glycolee_Eau_haute_temperature.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_glycolee_eau_haute_temperature:



                        Data_Gene_Chauf_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Data_Gene_Chauf_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        Data_Gene_Chauf_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Chauf_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // The helper gets the same 1.51 factor as the other non-water-water
                        // heating systems.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                              aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                                              aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                                              aFacteurNEE_Gaz_1_51,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                                              aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                                              aRT_Generateur_Thermodynamique.Pabs,
                                                                                                              aRT_Generateur_Thermodynamique.GUE,
                                                                                                              aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                                              aRT_Generateur_Thermodynamique.COR,
                                                                                                              ref Val_Temp_Amont,
                                                                                                               ref Val_Temp_Aval,
                                                                                                              ref Matrice_Performances,
                                                                                                              ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                                              ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_glycolee_Eau_haute_temperature,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);




                        // The clones make the container independent of the locals, as in the cases
                        // above.
                        Data_Gene_Chauf_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Chauf_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Nb_Temp_Amont = Data_Gene_Chauf_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Chauf_Thermo.Nb_Temp_Aval = Data_Gene_Chauf_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Chauf_Thermo.Pabs_Nom = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0];
                        Data_Gene_Chauf_Thermo.Pn_Gen = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 0] * Data_Gene_Chauf_Thermo.Matrice_Performances[2, 0];

                        break;


                    // Water-water heating reads Theta_Aval_Eau_Eau and Theta_Amont_Eau_Eau. It is
                    // the only heating case whose upstream argument is used by no other heating
                    // case.
                    case E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau:

                        // In this case only, the factor passed on is 1.65 instead of 1.51. The
                        // variable keeps its name while carrying this value.
                        aFacteurNEE_Gaz_1_51 = 1.65;
                        // The service and fluid are the same as in the other heating cases. Only
                        // the factor, the helper and the nominal cell change.
                        Data_Gene_Chauf_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Data_Gene_Chauf_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        Data_Gene_Chauf_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Chauf_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // The helper receives 1.65 in the factor position because of the
                        // assignment just above; the call that follows sees no other value.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                      aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                      aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                      aFacteurNEE_Gaz_1_51,
                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                      aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                      aRT_Generateur_Thermodynamique.Pabs,
                                                                                      aRT_Generateur_Thermodynamique.GUE,
                                                                                      aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                      aRT_Generateur_Thermodynamique.COR,
                                                                                      ref Val_Temp_Amont,
                                                                                       ref Val_Temp_Aval,
                                                                                      ref Matrice_Performances,
                                                                                      ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                      ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                      (int)aRT_Generateur_Thermodynamique.Theta_Aval_Eau_Eau,
                                                                                      (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);




                        // Copies and counts follow the same rule as the earlier heating cases.
                        Data_Gene_Chauf_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Chauf_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Chauf_Thermo.Nb_Temp_Amont = Data_Gene_Chauf_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Chauf_Thermo.Nb_Temp_Aval = Data_Gene_Chauf_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Chauf_Thermo.Pabs_Nom = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1];
                        // For water-water heating the nominal cell is [2, 1].
                        Data_Gene_Chauf_Thermo.Pn_Gen = Data_Gene_Chauf_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 1] * Data_Gene_Chauf_Thermo.Matrice_Performances[2, 1];

                        break;



                }



                //Partie commune
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, Data_Gene_Chauf_Thermo);

                // The heating container is returned as COMETH_Data_Generateur. The hot-water and
                // cooling branches below are not reached on this path.
                return Data_Gene_Chauf_Thermo;
            }

            //ECS
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
            {

                // The hot-water branch mirrors heating with its own container type. The parent
                // link is set first, so Partie1 sees it as in the other branches.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs Data_Gene_Ecs_Thermo = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Ecs();
                Data_Gene_Ecs_Thermo.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // As in heating, Partie1 comes before the case assignments, and any member a case
                // sets afterwards carries the case's value.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, Data_Gene_Ecs_Thermo);


                // These locals belong to the hot-water block only. Like the heating ones, they
                // stay null unless a case's helper call fills them.
                double[] Val_Temp_Amont = null;
                double[] Val_Temp_Aval = null;
                double[,] Matrice_Performances = null;
                double[,] Matrice_Puissance_Absorbee_Pleine_Charge = null;
                double[,] Matrice_Puissance_Auxi_Pleine_Charge = null;

                // The same 1.13 factor is passed to all three hot-water helpers, where heating
                // uses 1.51, or 1.65 for water-water.
                double aFacteurNEE_Gaz_1_13 = 1.13;

                // The hot-water switch has only high-temperature and water-water systems, with no
                // default case. Any other value leaves the matrices unset before Partie2.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Ecs)
                {
                    // Hot water from air uses Theta_Aval_ECS as its downstream argument, which all
                    // three hot-water cases share, and Theta_Amont_Air_Eau upstream, as in
                    // air-water heating.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_air_eau_haute_temperature:



                        // Id_Fou_Gen is ECS here, where the heating branch sets Chauffage. The
                        // downstream fluid is water in both.
                        Data_Gene_Ecs_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        Data_Gene_Ecs_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        // Hot water copies the same pair of limits as heating, the downstream
                        // maximum and the upstream minimum.
                        Data_Gene_Ecs_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Ecs_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // The hot-water helper receives 1.13 in the same argument position where
                        // heating passes 1.51 or 1.65.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_air_eau_haute_temperature_Ecs(aRT_Generateur_Thermodynamique.Name,
                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                       aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                                       aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                                       aFacteurNEE_Gaz_1_13,
                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                                       aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                                       aRT_Generateur_Thermodynamique.Pabs,
                                                                                                       aRT_Generateur_Thermodynamique.GUE,
                                                                                                       aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                                       aRT_Generateur_Thermodynamique.COR,
                                                                                                       ref Val_Temp_Amont,
                                                                                                       ref Val_Temp_Aval,
                                                                                                       ref Matrice_Performances,
                                                                                                       ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                                       ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                                       (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                                                                                                       (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Eau);




                        // The returned arrays are copied into the container and the counts are
                        // taken from the copies, as in every heating case.
                        Data_Gene_Ecs_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Ecs_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Ecs_Thermo.Nb_Temp_Amont = Data_Gene_Ecs_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Ecs_Thermo.Nb_Temp_Aval = Data_Gene_Ecs_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Ecs_Thermo.Pabs_Nom = Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3];
                        // For hot water the nominal point is in row 4 instead of heating's row 2,
                        // here in column 3.
                        Data_Gene_Ecs_Thermo.Pn_Gen = Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] * Data_Gene_Ecs_Thermo.Matrice_Performances[4, 3];

                        break;


                    // Glycol-water hot water passes Theta_Aval_ECS downstream and
                    // Theta_Amont_Eau_Glycolee_Eau upstream, the same upstream argument as
                    // glycol-water heating.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_glycolee_eau_haute_temperature:



                        Data_Gene_Ecs_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        Data_Gene_Ecs_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        Data_Gene_Ecs_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Ecs_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;


                        // The same 1.13 factor is passed here as in the air-water hot-water case.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_glycolee_eau_haute_temperature_Ecs(aRT_Generateur_Thermodynamique.Name,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                                              aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                                              aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                                              aFacteurNEE_Gaz_1_13,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                                              aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                                              aRT_Generateur_Thermodynamique.Pabs,
                                                                                                              aRT_Generateur_Thermodynamique.GUE,
                                                                                                              aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                                              aRT_Generateur_Thermodynamique.COR,
                                                                                                              ref Val_Temp_Amont,
                                                                                                               ref Val_Temp_Aval,
                                                                                                              ref Matrice_Performances,
                                                                                                              ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                                              ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                                                                                                              (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Glycolee_Eau);




                        // The copies and counts follow the rule of the first hot-water case.
                        Data_Gene_Ecs_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Ecs_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Ecs_Thermo.Nb_Temp_Amont = Data_Gene_Ecs_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Ecs_Thermo.Nb_Temp_Aval = Data_Gene_Ecs_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Ecs_Thermo.Pabs_Nom = Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0];
                        // For hot water from glycol-water, the nominal cell is [4, 0].
                        Data_Gene_Ecs_Thermo.Pn_Gen = Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 0] * Data_Gene_Ecs_Thermo.Matrice_Performances[4, 0];


                        break;


                    // Unlike water-water heating, water-water hot water keeps the 1.13 factor,
                    // since nothing in this case changes it.
                    case E_Systeme_Thermodynamique_Absorption_Ecs.GAHP_eau_eau:

                        // The service and fluid assignments are identical across the three
                        // hot-water cases.
                        Data_Gene_Ecs_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.ECS;
                        Data_Gene_Ecs_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        Data_Gene_Ecs_Thermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Data_Gene_Ecs_Thermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // The upstream argument is Theta_Amont_Eau_Eau, shared with water-water
                        // heating. The downstream argument is Theta_Aval_ECS.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Gahp_eau_eau_Ecs(aRT_Generateur_Thermodynamique.Name,
                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_Donnee,
                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_GUE_Pivot,
                                                                                      aRT_Generateur_Thermodynamique.Val_Pabs,
                                                                                      aRT_Generateur_Thermodynamique.Val_GUE,
                                                                                      aFacteurNEE_Gaz_1_13,
                                                                                      (int)aRT_Generateur_Thermodynamique.Statut_Paux_Pivot,
                                                                                      aRT_Generateur_Thermodynamique.Val_Paux_pc,
                                                                                      aRT_Generateur_Thermodynamique.Pabs,
                                                                                      aRT_Generateur_Thermodynamique.GUE,
                                                                                      aRT_Generateur_Thermodynamique.Paux_pc,
                                                                                      aRT_Generateur_Thermodynamique.COR,
                                                                                      ref Val_Temp_Amont,
                                                                                       ref Val_Temp_Aval,
                                                                                      ref Matrice_Performances,
                                                                                      ref Matrice_Puissance_Absorbee_Pleine_Charge,
                                                                                      ref Matrice_Puissance_Auxi_Pleine_Charge,
                                                                                      (int)aRT_Generateur_Thermodynamique.Theta_Aval_ECS,
                                                                                      (int)aRT_Generateur_Thermodynamique.Theta_Amont_Eau_Eau);




                        // The copies and counts follow the same rule as the other hot-water cases.
                        Data_Gene_Ecs_Thermo.Val_Temp_Amont = (double[])Val_Temp_Amont.Clone();
                        Data_Gene_Ecs_Thermo.Val_Temp_Aval = (double[])Val_Temp_Aval.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Performances = (double[,])Matrice_Performances.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])Matrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Data_Gene_Ecs_Thermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])Matrice_Puissance_Auxi_Pleine_Charge.Clone();
                        Data_Gene_Ecs_Thermo.Nb_Temp_Amont = Data_Gene_Ecs_Thermo.Val_Temp_Amont.Length;
                        Data_Gene_Ecs_Thermo.Nb_Temp_Aval = Data_Gene_Ecs_Thermo.Val_Temp_Aval.Length;

                        //22/07/2024 Ajout pour vérifier l'ensemble du moteur de calcul
                        Data_Gene_Ecs_Thermo.Pabs_Nom = Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1];
                        // For hot water from water-water, the nominal cell is [4, 1].
                        Data_Gene_Ecs_Thermo.Pn_Gen = Data_Gene_Ecs_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 1] * Data_Gene_Ecs_Thermo.Matrice_Performances[4, 1];

                        break;



                }


                //Partie commune
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, Data_Gene_Ecs_Thermo);


                // The hot-water container is returned here, so the cooling branch and the final
                // throw are not reached.
                return Data_Gene_Ecs_Thermo;
            }

            //REFROIDISSEMENT
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode7.Refroidissement)
            {
                // Cooling does not call a matrix helper. Each case fixes the grids, lets
                // Initialize_Matrice_Data_Generateur prepare the matrices, and sets the pivot cell
                // [1, 3] from certified or declared input. It then derives every zero cell from
                // the pivot and converts the power matrices to W.
                COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid Data_Gene_Froid_Thermo = new COMETH_Data_Generateur_Thermodynamique_AbsoGaz_Froid();
                Data_Gene_Froid_Thermo.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                // Partie1 runs before the case sets the grids and temperature limits, so those
                // case assignments replace anything Partie1 wrote to the same members.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie1(aRT_Generateur_Thermodynamique, Data_Gene_Froid_Thermo);


                // This stays 0 in the certified branch, where it is never read.
                double KTpartiel100_85 = 0;

                // These ratios are shared by both cooling cases. Value_09 and Value_110 also serve
                // as the correction factors passed in the certified branches.
                double Value_110 = 1.1;
                double Value_115 = 1.15;
                double Value_12 = 1.2;
                double Value_08 = 0.8;
                double Value_103 = 1.03;
                double Value_097 = 0.97;
                double Value_09 = 0.9;
                // 1F is a float literal that converts exactly to the double 1.0, so multiplying by
                // Value_1 leaves a value unchanged.
                double Value_1 = 1F;


                // There is no default case. An unmatched cooling system skips the grids, the
                // initialisation and the filling, and goes straight to Partie2.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_Abso_Fr)
                {
                    // Air-water cooling runs the whole sequence inside this case: grids,
                    // initialisation, temperature limits, pivot, Pn_Gen, then performance filling.
                    // Absorbed power and auxiliaries are each scaled to W right after their own
                    // filling.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau:

                        // The values are 1.1, 1.15 and 1.1 whatever the names say. They are
                        // declared here but scoped to the whole switch block.
                        double Value_195 = 1.1;
                        double Value_186 = 1.15;
                        double Value_190 = 1.1;


                        // Id_Fou_Gen is Refroidissement, with water on the downstream side as in
                        // the other branches.
                        Data_Gene_Froid_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                        Data_Gene_Froid_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        // These fixed five-point grids replace any grid from the input. The fill
                        // steps below use fixed indices 0 to 4, so the matrices need at least five
                        // rows and five columns. The grids are set before
                        // Initialize_Matrice_Data_Generateur is called, which receives the
                        // container with them in place.
                        Data_Gene_Froid_Thermo.Val_Temp_Amont = new double[5] { 5, 15, 25, 35, 45 };
                        // The loops below bound rows by Nb_Temp_Aval and columns by Nb_Temp_Amont.
                        // If those counts follow these arrays, the pivot [1, 3] pairs downstream
                        // 9.5 with upstream 35.
                        Data_Gene_Froid_Thermo.Val_Temp_Aval = new double[5] { 4, 9.5, 15, 20.5, 26 };


                        //On initialise la les matrices à valeurs nulles
                        Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, Data_Gene_Froid_Thermo);



                        // Cooling keeps an upstream maximum and a downstream minimum, the opposite
                        // pair from the heating and hot-water branches, which copy Theta_Max_Av
                        // and Theta_Min_Am.
                        Data_Gene_Froid_Thermo.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        // These two limits are copied after initialisation. Their position
                        // relative to Initialize_Matrice_Data_Generateur decides only whether that
                        // call sees them on the container.
                        Data_Gene_Froid_Thermo.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;



                        // If Statut_Donnee is neither certified nor non-certified, neither branch
                        // runs. No pivot is then checked or set, Pabs_Nom is not assigned, and
                        // every cell keeps what Initialize_Matrice_Data_Generateur left in it. The
                        // filling below then only copies or multiplies those values.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)

                        {


                            // All three pivots are checked before anything is copied, so an
                            // InputDataException leaves the matrices untouched. Pabs_Nom is
                            // converted from kW to W here, while the matrix cell stays in kW until
                            // the scaling loop.
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                            { Data_Gene_Froid_Thermo.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000; }
                            else
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique); }

                            // This check runs after Pabs_Nom has already been written. A zero GUE
                            // pivot therefore throws with Pabs_Nom set, but the exception leaves
                            // the method and the container is never returned.
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0)
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique); }
                            // Only an exact zero is rejected here. A negative or very small pivot
                            // passes all three checks.
                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0)
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique); }



                            // The copy bounds come from the output matrices, so each input matrix
                            // must be at least as large in both dimensions, or the copy throws
                            // IndexOutOfRangeException. Any input rows or columns beyond those
                            // bounds are ignored.
                            for (int i = 0; i < Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                {
                                    // Cells are copied with their raw input values, zeros
                                    // included. Any zero is later treated as empty and derived
                                    // from the pivot, so a certified zero cannot survive the
                                    // filling.
                                    Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                }
                            }


                            for (int i = 0; i < Data_Gene_Froid_Thermo.Matrice_Performances.GetLength(0); i++)
                            {
                                for (int j = 0; j < Data_Gene_Froid_Thermo.Matrice_Performances.GetLength(1); j++)
                                {
                                    // Performances are copied unscaled. They are ratios and never
                                    // pass through the ×1000 loops.
                                    Data_Gene_Froid_Thermo.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                }
                            }


                            for (int i = 0; i < Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                {
                                    // Auxiliary powers are copied in the same kW units as absorbed
                                    // power and are scaled only after their own filling.
                                    Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];
                                }
                            }

                            // The correction runs after the raw copy and before the default
                            // filling below. Any cell still at 0 is then derived from the
                            // corrected pivot, not the raw one. Performances are passed 0.9 and
                            // auxiliaries 1.1, while the absorbed-power matrix gets no correction
                            // call. Whether values change is decided inside the helper.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(Data_Gene_Froid_Thermo.Matrice_Performances, aRT_Generateur_Thermodynamique, Value_09);
                            // The matrix is passed as an array reference, so the correction can
                            // only change its cells in place, and no return value is used here.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, Value_110);

                        }



                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)
                        {

                            // KTpartiel100_85 is set only in this non-certified branch and is used
                            // only to bound or default the pivot performance. It is 0.7 for
                            // single-effect or GAX cycles and 1 for any other Cycle_Fr.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                            { KTpartiel100_85 = 0.7; }
                            else
                            { KTpartiel100_85 = 1; }

                            // Only zero is rejected. Val_Pabs is stored twice: × 1000 as Pabs_Nom,
                            // and unscaled in the pivot cell, which the loop further down later
                            // multiplies by 1000.
                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // Pabs_Nom is in W at once, while the pivot cell waits for the
                                // later loop, and both end at 1000 × Val_Pabs. Example: Val_Pabs
                                // 20 gives Pabs_Nom 20000 and, after scaling, 20000 in [1, 3].
                                Data_Gene_Froid_Thermo.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique); }


                            // A declared performance is capped at KTpartiel100_85 after a 0.8
                            // reduction. Example: Val_GUE 1.0 on a single-effect or GAX machine
                            // gives min(0.8, 0.7) = 0.7, and on any other cycle min(0.8, 1) = 0.8.
                            // Without a declared value the default is 0.8 × KTpartiel100_85, which
                            // is 0.56 or 0.8.
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                // A zero Val_GUE is refused only when the value is declared. The
                                // default branch never reads Val_GUE, so its value does not matter
                                // there.
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0)
                                { throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique); }
                                else
                                { Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, KTpartiel100_85); }
                            }
                            else
                            {
                                // Example of the default pivot performance: for a single-effect or
                                // GAX machine, 0.8 × 0.7 = 0.56.
                                Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] = 0.8 * KTpartiel100_85;
                            }



                            // A declared auxiliary power is raised by 20 % and never goes below
                            // 4.16 % of Val_Pabs. Example: Val_Paux_pc 0.5 and Val_Pabs 20 give
                            // max(0.6, 0.832) = 0.832. Without a declared value the default is
                            // max(0.4, 0.05 × Val_Pabs), so 20 gives 1.0 and 5 gives the floor
                            // 0.4.
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                // A declared zero auxiliary power is refused. Otherwise the floor
                                // compares Val_Paux_pc directly with a fraction of Val_Pabs, so
                                // the two are expected in the same unit.
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                else
                                {
                                    // Example: Val_Paux_pc 0.3 and Val_Pabs 20 give max(0.36,
                                    // 0.832) = 0.832, where the 4.16 % floor decides.
                                    Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416
                                                                  * aRT_Generateur_Thermodynamique.Val_Pabs);
                                }
                            }
                            else
                            {
                                // Example: Val_Pabs 6 gives max(0.4, 0.3) = 0.4, where the fixed
                                // floor decides.
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }
                        }


                        // Pn_Gen is taken here, while the pivot cells are still in kW and before
                        // the ×1000 loops further down. If it were moved after those loops, it
                        // would come out a thousand times too large. Example: pivot absorbed power
                        // 20 and pivot performance 0.56 give 20 × 0.56 × 1000 = 11200 W.
                        Data_Gene_Froid_Thermo.Pn_Gen = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * 1000; //Valeur en W





                        //Les valeurs max: ici PABS et puissances absorbées

                        if (Data_Gene_Froid_Thermo.Matrice_Performances[0, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[0, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * 0.9; }


                        // This fills column 3 from the pivot [1, 3]. The cell [0, 3] above took
                        // 0.9 × pivot, [2, 3] takes 1.1 × pivot, and [3, 3] and [4, 3] copy [2,
                        // 3]. Column 3 must be complete before the loops below, which derive the
                        // other columns from it. Example with pivot 0.56: 0.504, 0.56, 0.616,
                        // 0.616, 0.616.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[2, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[2, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * 1.1; }

                        // Rows 3 and 4 copy [2, 3] after it has been settled, so a certified
                        // nonzero [2, 3] spreads to them instead of the 1.1 default.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[3, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[3, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[2, 3]; }

                        // Row 4 reads [2, 3], not [3, 3], so a certified value in [3, 3] does not
                        // affect it.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[4, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[4, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[2, 3]; }


                        // In rows 2 and up, the empty cells of columns 0 to 2 all copy [2, 3]
                        // instead of a per-row ratio. With 0.616 in [2, 3], each of them becomes
                        // 0.616.
                        for (int i = 2; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // These copies read [2, 3] rather than [i, 3], so the row's own
                            // column-3 value, certified or derived, plays no part in its columns 0
                            // to 2.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 2] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[2, 3]; }

                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] = Data_Gene_Froid_Thermo.Matrice_Performances[2, 3]; }

                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] = Data_Gene_Froid_Thermo.Matrice_Performances[2, 3]; }

                        }

                        // Rows 0 and 1 get rising ratios from column 3 towards column 0: × 1.2,
                        // then × 1.15 (Value_186 here), then × 1.15. Each step reads the cell just
                        // filled, so the order 2, 1, 0 matters. Example for row 0 with 0.504:
                        // 0.6048, 0.69552, 0.799848.
                        for (int i = 0; i < 2; i++)
                        {
                            // Rows 0 and 1 work from their own column-3 cell, unlike the rows
                            // below. For row 1 with pivot 0.56, the chain gives 0.672, 0.7728 and
                            // 0.88872.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 2] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 3] * Value_12; }

                            // Value_186 holds 1.15 here, the same value as Value_115 used in the
                            // next step.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 2] * Value_186; }

                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] * Value_115; }

                        }


                        // Column 4 is filled last, at 0.8 × column 3 in every row. Example: 0.56
                        // gives 0.448.
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // This loop runs after every other performance step, so column 3 is
                            // final when read. With pivot 0.56, rows 2 to 4 get 0.616 × 0.8 =
                            // 0.4928.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 4] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 4] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 3] * Value_08; }

                        }



                        // Empty cells of column 3 copy the pivot down the rows, since Value_1 is
                        // 1. Each step reads the row just filled, so a nonzero certified cell is
                        // carried on to the rows after it.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Value_1; }

                        // Row 2 reads the pivot row directly, not row 0, so a certified value in
                        // [0, 3] does not spread downward.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Value_1; }

                        // Rows 3 and 4 each chain from the row above, so an empty cell takes the
                        // nearest nonzero value above it in rows 2 to 4.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Value_1; }


                        // Towards column 0 each empty cell is 3 % above its right neighbour, and
                        // column 4 is 3 % below column 3. Example with 20 in column 3: 20.6,
                        // 21.218, 21.85454, and 19.4 in column 4.
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // Each row works from its own column-3 cell, so the chain towards
                            // column 0 restarts in every row.
                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Value_103; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Value_103; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Value_103; }

                            // Column 4 is derived last in each row. No earlier step reads column
                            // 4, so its place in the order does not change the other columns.
                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Value_097; }

                        }


                        //MAJ matrice Puissances absorbées
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            for (int j = 0; j < Data_Gene_Froid_Thermo.Nb_Temp_Amont; j++)
                            {
                                // This scaling runs once, after every empty cell has been derived
                                // from the kW pivot. Certified cells copied from Pabs are
                                // multiplied too, so certified input is expected in kW, consistent
                                // with Pabs_Nom = Pabs[1, 3] × 1000. Running it a second time
                                // would scale again. Example: 20.6 becomes 20600 W.
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000;   //Valeurs en W
                            }
                        }





                        // Auxiliary column 3 is filled by copying the pivot down the rows, the
                        // same way as absorbed power.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Value_1; }

                        // As for absorbed power, row 2 takes the pivot and rows 3 and 4 chain from
                        // the row above.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Value_1; }


                        // Towards column 0 each empty auxiliary cell is 0.9 × its right neighbour,
                        // and column 4 copies column 3. Example with 0.832: 0.7488, 0.67392,
                        // 0.606528, and 0.832 in column 4.
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // Example for the default auxiliary pivot with Val_Pabs 20: 1.0 in
                            // column 3 gives 0.9, 0.81 and 0.729 towards column 0.
                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Value_09; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Value_09; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Value_09; }

                            // Value_1 keeps auxiliary column 4 equal to column 3, where absorbed
                            // power used 0.97.
                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Value_1; }

                        }



                        //MAJ matrice Puissances auxi
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // The loop bounds are Nb_Temp_Aval by Nb_Temp_Amont, the same as for
                            // absorbed power. Example: 0.832 becomes 832 W.
                            for (int j = 0; j < Data_Gene_Froid_Thermo.Nb_Temp_Amont; j++)
                            {
                                // Auxiliary powers are scaled by 1000 the same way and only after
                                // their own filling, since the fill ratios work on the kW values.
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000;
                            }
                        }





                        // Both power matrices leave this case in W, and performances stay unscaled
                        // before Partie2.
                        break;


                    // Value_195, Value_186 and Value_190 are declared in the previous case
                    // section. C# scopes them to the whole switch block but does not carry their
                    // assignment into this section, so they have to be assigned again here before
                    // they are read.
                    case E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau:
                        //Nouvelle option pour eau_eau le 28/03/2024

                        Value_195 = 1.1;
                        Value_186 = 1.15;
                        Value_190 = 1.1;
                        Value_09 = 0.9;
                        Value_1 = 1F;


                        // The service and fluid are set exactly as in air-water cooling.
                        Data_Gene_Froid_Thermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                        Data_Gene_Froid_Thermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                        // Water-water shares the downstream grid with air-water, but its upstream
                        // grid is shifted to 2.5 … 42.5.
                        Data_Gene_Froid_Thermo.Val_Temp_Amont = new double[5] { 2.5, 12.5, 22.5, 32.5, 42.5 };
                        Data_Gene_Froid_Thermo.Val_Temp_Aval = new double[5] { 4, 9.5, 15, 20.5, 26 };


                        //On initialise la les matrices à valeurs nulles
                        Initialize_Matrice_Data_Generateur(aRT_Generateur_Thermodynamique, Data_Gene_Froid_Thermo);



                        // Water-water cooling copies the same pair of limits as air-water, the
                        // upstream maximum and the downstream minimum.
                        Data_Gene_Froid_Thermo.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        Data_Gene_Froid_Thermo.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;




                        // The certified and non-certified branches here match air-water step for
                        // step: pivot checks, copies, correction factors and the declared or
                        // default pivot rules. Only the filling after Pn_Gen differs.
                        if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)

                        {

                            // Example: a certified Pabs[1, 3] of 25 gives Pabs_Nom 25000, while
                            // the matrix pivot stays 25 until scaling.
                            if (aRT_Generateur_Thermodynamique.Pabs[1, 3] != 0)
                            { Data_Gene_Froid_Thermo.Pabs_Nom = aRT_Generateur_Thermodynamique.Pabs[1, 3] * 1000; }
                            else
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique); }

                            // As in air-water, this check comes after Pabs_Nom has been set. A
                            // zero here still ends the method with an exception.
                            if (aRT_Generateur_Thermodynamique.GUE[1, 3] == 0)
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique); }
                            if (aRT_Generateur_Thermodynamique.Paux_pc[1, 3] == 0)
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique); }



                            // The copy bounds again come from the output matrix, so the input
                            // matrices must be at least as large in both dimensions.
                            for (int i = 0; i < Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge.GetLength(1); j++)
                                {
                                    Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Pabs[i, j];
                                }
                            }


                            for (int i = 0; i < Data_Gene_Froid_Thermo.Matrice_Performances.GetLength(0); i++)
                            {
                                for (int j = 0; j < Data_Gene_Froid_Thermo.Matrice_Performances.GetLength(1); j++)
                                {
                                    Data_Gene_Froid_Thermo.Matrice_Performances[i, j] = aRT_Generateur_Thermodynamique.GUE[i, j];
                                }
                            }


                            for (int i = 0; i < Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(0); i++)
                            {
                                for (int j = 0; j < Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge.GetLength(1); j++)
                                {
                                    Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = aRT_Generateur_Thermodynamique.Paux_pc[i, j];
                                }
                            }

                            // Water-water uses the same correction factors as air-water: 0.9 for
                            // performances and 1.1 for auxiliaries. Both run after the copy and
                            // before any default filling.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(Data_Gene_Froid_Thermo.Matrice_Performances, aRT_Generateur_Thermodynamique, Value_09);
                            // Pn_Gen below reads the performance pivot after this correction,
                            // while Pabs_Nom used the raw Pabs[1, 3]. Since the absorbed-power
                            // matrix gets no correction call, both use the same absorbed-power
                            // value.
                            Applique_Correction_SiNon_Certifie_Gene_Thermo_Abso(Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge, aRT_Generateur_Thermodynamique, Value_110);


                        }



                        else if (aRT_Generateur_Thermodynamique.Statut_Donnee == E_Existe_Valeur_Certifiee.Aucune_Val_Per_Certifiee_ou_Mesuree)

                        {


                            // Example: any cycle other than single-effect or GAX gets 1 here, so
                            // the default performance pivot is 0.8.
                            if (aRT_Generateur_Thermodynamique.Cycle_Fr == E_Cycle_Fr.machine_a_cycle_simple_effet_ou_GAX)
                            { KTpartiel100_85 = 0.7; }
                            else
                            { KTpartiel100_85 = 1; }

                            if (aRT_Generateur_Thermodynamique.Val_Pabs != 0)
                            {
                                // Example: Val_Pabs 25 gives Pabs_Nom 25000 and a pivot cell of
                                // 25, which becomes 25000 after the scaling loop.
                                Data_Gene_Froid_Thermo.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs * 1000;
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] = aRT_Generateur_Thermodynamique.Val_Pabs;
                            }
                            else
                            { throw new InputDataException("La valeur 'pivot' de la matrice  des puissances absorbées à pleine charge est nulle", aRT_Generateur_Thermodynamique); }


                            // The same rule as the air-water case applies. A declared value is
                            // min(0.8 × Val_GUE, KTpartiel100_85), and the default is 0.8 ×
                            // KTpartiel100_85.
                            if (aRT_Generateur_Thermodynamique.Statut_GUE_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                // Example: Val_GUE 0.9 on a single-effect or GAX machine gives
                                // min(0.72, 0.7) = 0.7.
                                if (aRT_Generateur_Thermodynamique.Val_GUE == 0)
                                { throw new InputDataException("La valeur 'pivot' de la matrice  des performances est nulle", aRT_Generateur_Thermodynamique); }
                                else
                                { Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] = Math.Min(0.8 * aRT_Generateur_Thermodynamique.Val_GUE, KTpartiel100_85); }
                            }
                            else
                            {
                                // Example of the default on a machine with another cycle: 0.8 × 1
                                // = 0.8.
                                Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] = 0.8 * KTpartiel100_85;
                            }



                            if (aRT_Generateur_Thermodynamique.Statut_Paux_Pivot == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                if (aRT_Generateur_Thermodynamique.Val_Paux_pc == 0)
                                {
                                    throw new InputDataException("La valeur 'pivot' de la matrice des puissances d'auxiliares à pleine charge est nulle", aRT_Generateur_Thermodynamique);
                                }
                                else
                                {
                                    // Example: Val_Paux_pc 1 and Val_Pabs 25 give max(1.2, 1.04) =
                                    // 1.2, so here the raised declared value decides.
                                    Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(1.2 * aRT_Generateur_Thermodynamique.Val_Paux_pc, 0.0416
                                                                  * aRT_Generateur_Thermodynamique.Val_Pabs);
                                }
                            }
                            else
                            {
                                // Example: Val_Pabs 25 gives max(0.4, 1.25) = 1.25, where the 5 %
                                // share decides.
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] = Math.Max(0.4, 0.05 * aRT_Generateur_Thermodynamique.Val_Pabs);
                            }


                        }




                        // As in the air-water case, Pn_Gen must be computed before the ×1000
                        // scaling below, because it multiplies the kW pivot by 1000 itself.
                        // Example: 20 × 0.56 × 1000 = 11200 W.
                        Data_Gene_Froid_Thermo.Pn_Gen = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * 1000; //Valeur en W








                        //Les valeurs max: ici PABS et puissances absorbées


                        if (Data_Gene_Froid_Thermo.Matrice_Performances[0, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[0, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * 0.95; }


                        // Water-water fills column 3 with its own ratios: 0.95 above the pivot,
                        // then 1.05, 1.1 and 1.05 going down. Each value comes from the row
                        // before, except row 2, which reads the pivot. Example with pivot 0.56:
                        // 0.532, 0.56, 0.588, 0.6468, 0.67914.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[2, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[2, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * 1.05; }

                        // Unlike air-water, rows 3 and 4 keep rising from row 2 instead of copying
                        // it.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[3, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[3, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[2, 3] * 1.1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Performances[4, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[4, 3] = Data_Gene_Froid_Thermo.Matrice_Performances[3, 3] * 1.05; }



                        // In column 2, rows 0 and 1 are 1.1 × their column-3 cell, and rows 2 to 4
                        // copy [1, 2]. The cell [1, 2] must be set before those copies. Example:
                        // 0.532 × 1.1 = 0.5852 and 0.56 × 1.1 = 0.616.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[0, 2] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[0, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[0, 3] * Value_190; }

                        // [1, 2] is built from the pivot, not from [0, 2]. The rows below copy it,
                        // so it must be set first.
                        if (Data_Gene_Froid_Thermo.Matrice_Performances[1, 2] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[1, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 3] * Value_190; }


                        if (Data_Gene_Froid_Thermo.Matrice_Performances[2, 2] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[2, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 2]; }

                        if (Data_Gene_Froid_Thermo.Matrice_Performances[3, 2] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[3, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 2]; }

                        if (Data_Gene_Froid_Thermo.Matrice_Performances[4, 2] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Performances[4, 2] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 2]; }


                        // From row 1 on, empty cells in columns 0 and 1 copy [1, 2], not a ratio
                        // of their own row.
                        for (int i = 1; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // Example: with [1, 2] at 0.616, empty cells in columns 0 and 1 of
                            // rows 1 to 4 all become 0.616.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 2]; }

                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] = Data_Gene_Froid_Thermo.Matrice_Performances[1, 2]; }

                        }

                        // This loop only covers row 0: × 1.15 (Value_186), then × 1.1 (Value_195),
                        // from column 2 towards column 0. Example with 0.5852: 0.67298, then
                        // 0.740278.
                        for (int i = 0; i < 1; i++)
                        {
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 2] * Value_186; }

                            // Row 0 has to be filled by this loop because the copy loop above
                            // starts at row 1.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 0] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 1] * Value_195; }
                        }

                        // For water-water, column 4 is 0.9 × column 3 in every row, against 0.8 in
                        // the air-water case. Example: 0.56 gives 0.504.
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // Example with the column-3 values above: 0.4788, 0.504, 0.5292,
                            // 0.58212 and 0.611226 from row 0 to row 4.
                            if (Data_Gene_Froid_Thermo.Matrice_Performances[i, 4] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Performances[i, 4] = Data_Gene_Froid_Thermo.Matrice_Performances[i, 3] * Value_09; }

                        }



                        // In water-water every ratio for absorbed power is Value_1, so each empty
                        // cell ends up equal to the pivot, or to the nearest nonzero cell it
                        // copies from. Example: a pivot of 20 fills every empty cell with 20, and
                        // after scaling with 20000 W.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[0, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Value_1; }

                        // Row 2 reads the pivot row, and rows 3 and 4 chain from the row above, as
                        // in air-water.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[2, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[4, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Value_1; }


                        // Each row copies its column-3 value leftward and into column 4, so a
                        // certified nonzero cell in column 3 spreads over its row's empty cells.
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Value_1; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 2] * Value_1; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 0] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 1] * Value_1; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 4] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, 3] * Value_1; }

                        }


                        //MAJ matrice Puissances absorbées
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // Every cell is scaled once, whether it came from input, the pivot or
                            // a copy. Pn_Gen was already taken in kW × 1000 before this loop.
                            for (int j = 0; j < Data_Gene_Froid_Thermo.Nb_Temp_Amont; j++)
                            {
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] = Data_Gene_Froid_Thermo.Matrice_Puissance_Absorbee_Pleine_Charge[i, j] * 1000;   //Valeurs en W
                            }
                        }


                        // Water-water auxiliary powers follow the same all-copy rule as absorbed
                        // power, before the ×1000 scaling.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[0, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Value_1; }

                        // Auxiliary column 3 fills the same way as absorbed power, from the pivot
                        // in row 2 and from the row above in rows 3 and 4.
                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[1, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[2, 3] * Value_1; }

                        if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] == 0)
                        { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[4, 3] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[3, 3] * Value_1; }


                        // Empty auxiliary cells copy their row's column-3 value into columns 0 to
                        // 2 and 4, with no reduction towards column 0 as in air-water.
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Value_1; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 2] * Value_1; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 0] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 1] * Value_1; }

                            if (Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] == 0)
                            { Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 4] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, 3] * Value_1; }

                        }



                        //MAJ matrice Puissances auxi
                        for (int i = 0; i < Data_Gene_Froid_Thermo.Nb_Temp_Aval; i++)
                        {
                            // Example: an auxiliary pivot of 1.2 gives 1200 W in every cell that
                            // was empty before the filling.
                            for (int j = 0; j < Data_Gene_Froid_Thermo.Nb_Temp_Amont; j++)
                            {
                                Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, j] = Data_Gene_Froid_Thermo.Matrice_Puissance_Auxi_Pleine_Charge[i, j] * 1000;
                            }
                        }



                        // Water-water leaves with both power matrices in W and performances
                        // unscaled, the same units as air-water.
                        break;


                }






                // Partie2 runs after the switch, whichever case ran or if none did. It therefore
                // sees the matrices already scaled to W.
                Copy_Generateur_Thermodynamique_Gaz_Abso_Mono_Service_Partie2(aRT_Generateur_Thermodynamique, Data_Gene_Froid_Thermo);

                // The cooling container is returned whichever case ran. With an unmatched system
                // it carries only the parent link and what Partie1 and Partie2 wrote.
                return Data_Gene_Froid_Thermo;

            }


            // Reached when Id_FouGen_Mod is none of heating, hot water or cooling. The exception
            // names that field.
            throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Id_FouGen_Mod));

        }


        
    }
}
