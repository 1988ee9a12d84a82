/*
 * Converts the input description of a gas-engine thermodynamic generator with domestic hot water
 * (ECS) into the data objects the COMETH simulator consumes. The non-reversible builder picks a
 * heating or a cooling object from the operating mode. It then picks a fixed Rcycle and a pair of
 * builders on the shared Outils_Prepro_Generateur instance from the system type: one for the
 * performance and power matrices, one for the ECS efficiency matrix. The reversible builder runs
 * the non-reversible one twice and merges both results into one generator. Two helpers size and
 * check the input matrices, and derate performance cells flagged as non-certified; Val_Temp_Amont
 * and Val_Temp_Aval must already be set on the target before the sizing helper runs.
 */
using RE2020.Core;
using System;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Méthode de prétraitement Pré processeur pour les générateurs thermodynamiques au gaz
        /// </summary>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aRT_Generateur_Thermodynamique)
        {
            // These locals start as null and are filled only through the ref parameters of the
            // matrix builders below, so every branch that reads them must first make its builder
            // call.
            double[] temp_amont = null;
            double[] temp_aval = null;
            double[,] matrice_performance = null;
            double[,] matrice_puissance_absorbee = null;
            double[,] matrice_puissance_auxi = null;
            double[,] Mat_Perf_ECS = null;
            // Rcycle and Rchauff_ECS are assigned per system type inside each case before use, so
            // each branch passes its own fixed ratio to its builders.
            double Rcycle, Rchauff_ECS;

            // The pivot position is read from the input as a (downstream, upstream) pair: index 0
            // holds PosAval and index 1 holds PosAmont.
            int[] position_pivot = [0, 0];
            PointPivot point_pivot = aRT_Generateur_Thermodynamique.PositionValeurPivot;
            position_pivot[0] = point_pivot.PosAval;
            position_pivot[1] = point_pivot.PosAmont;

            // The operating mode decides the concrete result type: heating with ECS yields a
            // _Chauffage object, cooling with ECS yields a _Refroidissement object, and any other
            // mode falls through to the final throw.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Chauffage_et_ECS)
            {
                // The identity fields are copied first; the mono-service copy then fills the
                // common data before the case-specific matrices overwrite or complete it.
                COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage cOMETH_Data_Thermo_MG_Ch = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage();
                // Copy des élements partagés
                cOMETH_Data_Thermo_MG_Ch.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                cOMETH_Data_Thermo_MG_Ch.Index = aRT_Generateur_Thermodynamique.Index;
                cOMETH_Data_Thermo_MG_Ch.Name = aRT_Generateur_Thermodynamique.Name;

                //On copy le Mono service pour initialiser les infos communes
                Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service(aRT_Generateur_Thermodynamique, cOMETH_Data_Thermo_MG_Ch);

                // Each supported heating system sets its downstream fluid and temperature limits,
                // builds its matrices with its own fixed Rcycle, and derives nominal values from a
                // single reference cell of those matrices.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Ch)
                {
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau:
                        // The imposed value is passed to the matrix builder as its Rcycle
                        // argument; the air-recycled variant uses 1.4 instead.
                        Rcycle = 1.3; // Valeur imposée
                        cOMETH_Data_Thermo_MG_Ch.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS; // Défini si le générateur peut faire du chauffage et/ou du froid - défini dans le protocole COMETH
                        cOMETH_Data_Thermo_MG_Ch.Id_Fl_Aval = E_Id_Fluide.Eau; // Défini si sur la partie aval module - système eau ou air
                        cOMETH_Data_Thermo_MG_Ch.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        cOMETH_Data_Thermo_MG_Ch.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        //partie pour les calcul de certification + généré à partir de l'UI
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, Rcycle, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref matrice_performance, ref matrice_puissance_absorbee, ref matrice_puissance_auxi, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Ch);//Temp_amont et Temp_aval en °C
                        // Each output array is cloned before it is stored. temp_amont and
                        // temp_aval are passed by ref again to the ECS builder below, so the
                        // stored copies stay independent of whatever that later call does to the
                        // locals.
                        cOMETH_Data_Thermo_MG_Ch.Val_Temp_Amont = (double[])temp_amont.Clone();//Temp_amont et Temp_aval en °C
                        cOMETH_Data_Thermo_MG_Ch.Val_Temp_Aval = (double[])temp_aval.Clone();
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Performances = (double[,])matrice_performance.Clone();
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])matrice_puissance_absorbee.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])matrice_puissance_auxi.Clone(); // en kW
                        // The counts come from the actual array lengths, so they always match the
                        // temperature arrays just stored.
                        cOMETH_Data_Thermo_MG_Ch.Nb_Temp_Amont = cOMETH_Data_Thermo_MG_Ch.Val_Temp_Amont.Length;
                        cOMETH_Data_Thermo_MG_Ch.Nb_Temp_Aval = cOMETH_Data_Thermo_MG_Ch.Val_Temp_Aval.Length;
                        // Nominal absorbed power is read from the fixed cell [1, 3], so the
                        // builder must return at least 2 rows and 4 columns or this line throws
                        // IndexOutOfRangeException.
                        cOMETH_Data_Thermo_MG_Ch.Pabs_Nom = cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3]; // en kW
                        // Nominal output power is absorbed power times performance at the same
                        // cell; for example, 5 kW absorbed with a performance of 1.4 gives Pn_Gen
                        // = 7 kW.
                        cOMETH_Data_Thermo_MG_Ch.Pn_Gen = cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * cOMETH_Data_Thermo_MG_Ch.Matrice_Performances[1, 3]; // en kW, pour la comparaison aux valeurs fournies par les débits calculés
                        // partie pour la matrice d'efficacité ECS
                        Rchauff_ECS = 0.15;
                        // The ECS builder receives the same temperature locals by ref and fills
                        // Mat_Perf_ECS. The heating variants also pass Theta_am_moteur_seul, which
                        // the cooling ECS calls do not take.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_ch, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_ch, Rchauff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref Mat_Perf_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);
                        // The ECS matrix is cloned like the others, and its pivot efficiency is
                        // read from the same [1, 3] cell used for Pabs_Nom in this case.
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Eff_ECS = (double[,])Mat_Perf_ECS.Clone();
                        cOMETH_Data_Thermo_MG_Ch.Eff_ECS_pivot = cOMETH_Data_Thermo_MG_Ch.Matrice_Eff_ECS[1, 3];
                        // Internal auxiliary power is either declared or derived. A declared value
                        // is multiplied by 1000 (0.2 becomes 200); the default is 6 % of Pabs_Nom,
                        // so 8 kW gives 0.48. Any other status stops preprocessing.
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            cOMETH_Data_Thermo_MG_Ch.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            // This depends on Pabs_Nom having been set above from the
                            // absorbed-power matrix, so the order of these assignments matters.
                            cOMETH_Data_Thermo_MG_Ch.Paux_uint = 0.06 * cOMETH_Data_Thermo_MG_Ch.Pabs_Nom;
                        }
                        else
                        {
                            // Thrown for a status that is neither declared nor default; this plain
                            // Exception carries no reference to the input object, unlike the
                            // InputDataException thrown elsewhere.
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;

                    // Same sequence as the water variant, but the downstream fluid is air, Rcycle
                    // is 1.4, and the reference cell is [3, 3] instead of [1, 3].
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_air_recycle:
                        Rcycle = 1.4; // Valeur imposée
                        cOMETH_Data_Thermo_MG_Ch.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS; // Défini si le générateur peut faire du chauffage et/ou du froid - défini dans le protocole COMETH
                        cOMETH_Data_Thermo_MG_Ch.Id_Fl_Aval = E_Id_Fluide.Air; // Défini si sur la partie aval module - système eau ou air
                        cOMETH_Data_Thermo_MG_Ch.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        cOMETH_Data_Thermo_MG_Ch.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;
                        //partie pour les calcul de certification + généré à partir de l'UI
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, Rcycle, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref matrice_performance, ref matrice_puissance_absorbee, ref matrice_puissance_auxi, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);
                        cOMETH_Data_Thermo_MG_Ch.Val_Temp_Amont = (double[])temp_amont.Clone();//Temp_amont et Temp_aval en °C
                        cOMETH_Data_Thermo_MG_Ch.Val_Temp_Aval = (double[])temp_aval.Clone();
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Performances = (double[,])matrice_performance.Clone();
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])matrice_puissance_absorbee.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])matrice_puissance_auxi.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Ch.Nb_Temp_Amont = cOMETH_Data_Thermo_MG_Ch.Val_Temp_Amont.Length;
                        cOMETH_Data_Thermo_MG_Ch.Nb_Temp_Aval = cOMETH_Data_Thermo_MG_Ch.Val_Temp_Aval.Length;
                        // This variant reads its nominal values from cell [3, 3], so its matrices
                        // need at least 4 rows and 4 columns; Pn_Gen and Eff_ECS_pivot below use
                        // the same cell.
                        cOMETH_Data_Thermo_MG_Ch.Pabs_Nom = cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3]; // en kW
                        cOMETH_Data_Thermo_MG_Ch.Pn_Gen = cOMETH_Data_Thermo_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * cOMETH_Data_Thermo_MG_Ch.Matrice_Performances[3, 3]; // en kW, pour la comparaison aux valeurs fournies par les débits calculés
                        // partie pour la matrice d'efficacité ECS
                        Rchauff_ECS = 0.15;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_ch, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_ch, Rchauff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref Mat_Perf_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);
                        cOMETH_Data_Thermo_MG_Ch.Matrice_Eff_ECS = (double[,])Mat_Perf_ECS.Clone();
                        cOMETH_Data_Thermo_MG_Ch.Eff_ECS_pivot = cOMETH_Data_Thermo_MG_Ch.Matrice_Eff_ECS[3, 3];
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            cOMETH_Data_Thermo_MG_Ch.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            cOMETH_Data_Thermo_MG_Ch.Paux_uint = 0.06 * cOMETH_Data_Thermo_MG_Ch.Pabs_Nom;
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;

                    //Champs de description du type de generateur thermodynamique non présent
                    default:
                        // A heating system type with no case here is reported as an input-data
                        // error tied to the offending generator.
                        throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }
                // Only the heating object is returned from this branch; the cooling branch below
                // is never reached for the same input.
                return cOMETH_Data_Thermo_MG_Ch;
            }

            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Refroidissement_et_ECS)
            {
                // In cooling, the copied limits are the maximum upstream and minimum downstream
                // temperatures, the reverse of the heating branch.
                COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement cOMETH_Data_Thermo_MG_Fr = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement();
                // Copy des élements partagés
                cOMETH_Data_Thermo_MG_Fr.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                cOMETH_Data_Thermo_MG_Fr.Index = aRT_Generateur_Thermodynamique.Index;
                cOMETH_Data_Thermo_MG_Fr.Name = aRT_Generateur_Thermodynamique.Name;

                //On copy le Mono service pour initialiser les infos communes
                Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service(aRT_Generateur_Thermodynamique, cOMETH_Data_Thermo_MG_Fr);

                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Fr)
                {
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_eau:
                        // Cooling over water uses Rcycle 1.0 and Rchauff_ECS 0.5, and reads its
                        // pivot values from cell [1, 3].
                        Rcycle = 1.0; // Valeur imposée
                        cOMETH_Data_Thermo_MG_Fr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS; // Défini si le générateur peut faire du chauffage et/ou du froid - défini dans le protocole COMETH
                        cOMETH_Data_Thermo_MG_Fr.Id_Fl_Aval = E_Id_Fluide.Eau; // Défini si sur la partie aval module - système eau ou air
                        cOMETH_Data_Thermo_MG_Fr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        cOMETH_Data_Thermo_MG_Fr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                        //partie pour les calcul de certification + généré à partir de l'UI
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, Rcycle, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref matrice_performance, ref matrice_puissance_absorbee, ref matrice_puissance_auxi, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Fr);//Temp_amont et Temp_aval en °C
                        cOMETH_Data_Thermo_MG_Fr.Val_Temp_Amont = (double[])temp_amont.Clone();//Temp_amont et Temp_aval en °C
                        cOMETH_Data_Thermo_MG_Fr.Val_Temp_Aval = (double[])temp_aval.Clone();
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Performances = (double[,])matrice_performance.Clone();
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])matrice_puissance_absorbee.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])matrice_puissance_auxi.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Fr.Nb_Temp_Amont = cOMETH_Data_Thermo_MG_Fr.Val_Temp_Amont.Length;
                        cOMETH_Data_Thermo_MG_Fr.Nb_Temp_Aval = cOMETH_Data_Thermo_MG_Fr.Val_Temp_Aval.Length;
                        // Both cooling variants use cell [1, 3], so their matrices need at least 2
                        // rows and 4 columns.
                        cOMETH_Data_Thermo_MG_Fr.Pabs_Nom = cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3]; // en kW
                        cOMETH_Data_Thermo_MG_Fr.Pn_Gen = cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * cOMETH_Data_Thermo_MG_Fr.Matrice_Performances[1, 3]; // en kW, pour la comparaison aux valeurs fournies par les débits calculés
                        // partie pour la matrice d'efficacité ECS en froid
                        Rchauff_ECS = 0.5;
                        // The cooling ECS builder takes the _fr status and pivot efficiency
                        // together with the cooling temperature indices, and gets no
                        // Theta_am_moteur_seul argument.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_fr, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_fr, Rchauff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref Mat_Perf_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Fr);
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Eff_ECS = (double[,])Mat_Perf_ECS.Clone();
                        cOMETH_Data_Thermo_MG_Fr.Eff_ECS_pivot = cOMETH_Data_Thermo_MG_Fr.Matrice_Eff_ECS[1, 3];
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            cOMETH_Data_Thermo_MG_Fr.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            cOMETH_Data_Thermo_MG_Fr.Paux_uint = 0.06 * cOMETH_Data_Thermo_MG_Fr.Pabs_Nom;
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;

                    case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                        // Cooling with recycled air uses Rcycle 1.25; apart from the fluid and the
                        // builder pair, it follows the water variant step for step.
                        Rcycle = 1.25; // Valeur imposée
                        cOMETH_Data_Thermo_MG_Fr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS; // Défini si le générateur peut faire du chauffage et/ou du froid - défini dans le protocole COMETH
                        cOMETH_Data_Thermo_MG_Fr.Id_Fl_Aval = E_Id_Fluide.Air; // Défini si sur la partie aval module - système eau ou air
                        cOMETH_Data_Thermo_MG_Fr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        cOMETH_Data_Thermo_MG_Fr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;
                        //partie pour les calcul de certification + généré à partir de l'UI
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC, (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot, aRT_Generateur_Thermodynamique.Val_Pabs_Pivot, aRT_Generateur_Thermodynamique.Val_GUE_Pivot, Rcycle, (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot, aRT_Generateur_Thermodynamique.Pabs, aRT_Generateur_Thermodynamique.Performance, aRT_Generateur_Thermodynamique.Paux_uext, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref matrice_performance, ref matrice_puissance_absorbee, ref matrice_puissance_auxi, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr);//Temp_amont et Temp_aval en °C
                        cOMETH_Data_Thermo_MG_Fr.Val_Temp_Amont = (double[])temp_amont.Clone();//Temp_amont et Temp_aval en °C
                        cOMETH_Data_Thermo_MG_Fr.Val_Temp_Aval = (double[])temp_aval.Clone();
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Performances = (double[,])matrice_performance.Clone();
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])matrice_puissance_absorbee.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])matrice_puissance_auxi.Clone(); // en kW
                        cOMETH_Data_Thermo_MG_Fr.Nb_Temp_Amont = cOMETH_Data_Thermo_MG_Fr.Val_Temp_Amont.Length;
                        cOMETH_Data_Thermo_MG_Fr.Nb_Temp_Aval = cOMETH_Data_Thermo_MG_Fr.Val_Temp_Aval.Length;
                        // Unlike the heating air-recycle case, this cooling air-recycle case keeps
                        // the [1, 3] reference cell.
                        cOMETH_Data_Thermo_MG_Fr.Pabs_Nom = cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3]; // en kW
                        cOMETH_Data_Thermo_MG_Fr.Pn_Gen = cOMETH_Data_Thermo_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * cOMETH_Data_Thermo_MG_Fr.Matrice_Performances[1, 3]; // en kW, pour la comparaison aux valeurs fournies par les débits calculés
                        // partie pour la matrice d'efficacité ECS en froid
                        Rchauff_ECS = 0.5;
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrice_Eff_ECS_air_exterieur_air_recycle_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Prod_ECS_fr, (double)aRT_Generateur_Thermodynamique.Eff_ECS_pivot_fr, Rchauff_ECS, aRT_Generateur_Thermodynamique.Statut_COR, ref temp_amont, ref temp_aval, ref Mat_Perf_ECS, (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr);
                        cOMETH_Data_Thermo_MG_Fr.Matrice_Eff_ECS = (double[,])Mat_Perf_ECS.Clone();
                        cOMETH_Data_Thermo_MG_Fr.Eff_ECS_pivot = cOMETH_Data_Thermo_MG_Fr.Matrice_Eff_ECS[1, 3];
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            cOMETH_Data_Thermo_MG_Fr.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000;
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            cOMETH_Data_Thermo_MG_Fr.Paux_uint = 0.06 * cOMETH_Data_Thermo_MG_Fr.Pabs_Nom;
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;

                    //Champs de description du type de generateur thermodynamique non présent
                    default:
                        // A cooling system type with no case here is reported as an input-data
                        // error tied to the offending generator.
                        throw new InputDataException("Le type de générateur thermodynamique de refroidissement que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }
                return cOMETH_Data_Thermo_MG_Fr;
            }
            // Reached only when the mode is neither Chauffage_et_ECS nor Refroidissement_et_ECS;
            // the error names the Id_FouGen_Mod field.
            throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique,"Id_FouGen_Mod");
        }

        /// <summary>
        /// Méthode de prétraitement Pré processeur pour les générateurs thermodynamiques à base de CO2
        /// </summary>
        public COMETH_Data_Generateur Create_Generateur_Thermodynamique_PAC_CO2(PAC_CO2_Data aRT_Generateur_Thermodynamique)
        {
            COMETH_Data_Generateur cOMETH_Data_Thermo_CO2 = new COMETH_Data_Generateur();

            return cOMETH_Data_Thermo_CO2;
        }



        /// <summary>
        /// Méthode de prétraitement Pré processeur pour les générateurs thermodynamiques à moteur gaz reversibles
        /// </summary>
        /// <param name="aT_Data_Generateur_Thermodynamique_Reversible">Jeu de données avec les données reversibles de l'UI</param>
        /// <returns>Jeu de données avec les 2 générateurs des 2 modes a prendre en compte dans le simulateur</returns>

        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible (RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible aT_Data_Generateur_Thermodynamique_Reversible)
        {
            // Combines two independently built mono-service generators into one reversible entry
            // that the simulator treats as a single generator.
            COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible Generateur_Thermo_Reversible = new();

            // Générateur pour les chauffage.
            Generateur_Thermo_Reversible.Generateur_Thermo_MG_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Chauffage)Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Avec_ECS_Chauffage);

            // Générateur thermodynamique pour le refroidissement.
            Generateur_Thermo_Reversible.Generateur_Thermo_MG_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Refroidissement)Create_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Avec_ECS_Refroidissement);

            // Valeurs du générateur reversible conforme a celle attendu par le simulateur dans le probleme global
            Generateur_Thermo_Reversible.Id_type = aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen; // [-] Type de générateur- relatif au "chauffage - refroidissement" choix de l'IU
            // The downstream fluid of the combined generator is taken from the heating half only.
            Generateur_Thermo_Reversible.Id_Fl_Aval = Generateur_Thermo_Reversible.Generateur_Thermo_MG_Chauffage.Id_Fl_Aval; // Défini si sur la partie aval module - système eau ou air
            Generateur_Thermo_Reversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            Generateur_Thermo_Reversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            Generateur_Thermo_Reversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            Generateur_Thermo_Reversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            Generateur_Thermo_Reversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            Generateur_Thermo_Reversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            // The energy source is fixed to gas whatever the input says.
            Generateur_Thermo_Reversible.Id_En_Gen = E_Id_En_Gen.Gaz;

            Generateur_Thermo_Reversible.Pn_Gen = 0;//Creer pour eviter une erreur dans le recapitulatif mais non utilisé (en gaz, en kW), calculée en functon de la température extérieure
            Generateur_Thermo_Reversible.Ret_Gnr = 0.6; // [-] Source : "DT-NEWPAC-2014-07" §4.2.10 ou "1508_Metho_pac_generic_V12.docx" § 3.24.5

            // pour les calcul de puissance absorbée en ECS
            Generateur_Thermo_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS; // Défini si le générateur peut faire du chauffage et/ou du froid - défini dans le protocole COMETH

            // The combined downstream axis keeps only two points: the first cooling temperature
            // and the last heating temperature. For example, cooling {7, 12, 18} and heating {35,
            // 45, 55} give {7, 55}. Both halves need at least one downstream temperature.
            Generateur_Thermo_Reversible.Val_Temp_Aval = new double[] { Generateur_Thermo_Reversible.Generateur_Thermo_MG_Refroidissement.Val_Temp_Aval[0], Generateur_Thermo_Reversible.Generateur_Thermo_MG_Chauffage.Val_Temp_Aval[Generateur_Thermo_Reversible.Generateur_Thermo_MG_Chauffage.Nb_Temp_Aval - 1] };
            // The count is set by hand and must stay equal to the length of the array built just
            // above.
            Generateur_Thermo_Reversible.Nb_Temp_Aval = 2;//Temp_amont et Temp_aval en °C

            // Rdim is copied onto both halves after they are created, so it overrides any Rdim the
            // single-mode builder may have set.
            Generateur_Thermo_Reversible.Generateur_Thermo_MG_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            Generateur_Thermo_Reversible.Generateur_Thermo_MG_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;

            // The result is typed as the base class; callers reach the two halves through its
            // Generateur_Thermo_MG_Chauffage and Generateur_Thermo_MG_Refroidissement properties.
            return Generateur_Thermo_Reversible;
        }

        /// <summary>
        /// Sizes the four output matrices from the temperature arrays already on the target. When
        /// performance data are declared as certified or measured, it also checks that each input
        /// matrix has the same shape. Val_Temp_Amont, Val_Temp_Aval and Id_Fou_Gen must be set
        /// first, or the length reads throw.
        /// </summary>
        private void InitializeMatriceCOMETHData_MG_Avec_ECS(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            // Both counts come from the target, not the input, so the temperature arrays define
            // the expected shape of every matrix.
            int nb_Temp_Amont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int nb_Temp_Aval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;
            // The operating mode name is used only to make the performance-matrix error messages
            // readable.
            string nom_fonctionnemen = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();

            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = nb_Temp_Amont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = nb_Temp_Aval;

            // Each matrix is laid out [downstream, upstream] and zero-filled. Any matrix already
            // on the target is replaced, so this must run before any values are written into it.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[nb_Temp_Aval, nb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[nb_Temp_Aval, nb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[nb_Temp_Aval, nb_Temp_Amont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Eff_ECS = new double[nb_Temp_Aval, nb_Temp_Amont];
            // Shape checks run only for certified or measured data; with any other status the
            // input matrices are not inspected, and the outputs stay zero-filled here.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee_PC == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                // Rows are checked against the downstream count and columns against the upstream
                // count. With 3 downstream and 4 upstream temperatures, each checked matrix must
                // be exactly 3×4, and the first mismatch throws.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != nb_Temp_Aval)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + nom_fonctionnemen + " doit avoir " + nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Performance));
                }
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != nb_Temp_Amont)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + nom_fonctionnemen + " doit avoir " + nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Performance));
                }
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != nb_Temp_Aval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Pabs));
                }
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != nb_Temp_Amont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Pabs));
                }
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(0) != nb_Temp_Aval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Statut_COR));
                }
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(1) != nb_Temp_Amont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, nameof(aRT_Generateur_Thermodynamique.Statut_COR));
                }
                // The auxiliary-power matrix is checked like the others, but its errors point to a
                // Paux_pc field and to section 6.22 rather than to Paux_uext.
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(0) != nb_Temp_Aval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nb_Temp_Aval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                }
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(1) != nb_Temp_Amont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nb_Temp_Amont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                }
            }
        }

        /// <summary>
        /// Applique la correction valeur non certifie pour le GHP moteur gaz + ECS
        /// </summary>
        /// <param name="aCop">COP</param>
        /// <param name="aGenerateurThermo">Le générateur</param>
        private void AppliqueCorrectionSiNonCertifie_MG_Avec_ECS(double[,] aCop, RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aGenerateurThermo)
        {
            // Walks the shape of Statut_COR, not of aCop, so aCop must be at least that large.
            // Cells are corrected in place and nothing is returned.
            for (int i = 0; i < aGenerateurThermo.Statut_COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.Statut_COR.GetLength(1); j++)
                {
                    // Status 2 marks a non-certified cell, which is reduced by 10 % (a value of
                    // 3.0 becomes 2.7). Status 1 leaves the cell as it is. Running the method
                    // twice on the same matrix compounds the factor to 0.81.
                    if (aGenerateurThermo.Statut_COR[i, j] == 2)
                    {
                        aCop[i, j] *= 0.90;//On considère une valeur non certifiée est de 10 %, soit le facteur =0,90
                    }
                    else if (aGenerateurThermo.Statut_COR[i, j] != 1 && aCop[i, j] != 0)
                    {
                        // Any status other than 1 or 2 is rejected only when the matching
                        // performance cell is non-zero, so zero cells are skipped whatever their
                        // status.
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2",aGenerateurThermo,nameof(aGenerateurThermo.Statut_COR));
                    }

                }
            }
        }
    }
}
