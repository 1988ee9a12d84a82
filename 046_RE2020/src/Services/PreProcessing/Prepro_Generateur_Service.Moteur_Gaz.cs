/*
 * Builds the calculation-side generator objects for gas-engine thermodynamic generators from the
 * input-side RT data. The single-service builder branches first on heating or cooling and then on
 * the system kind. It asks the shared Outils_Prepro_Generateur instance for the upstream and
 * downstream temperature axes and three performance matrices, clones them into the new object, and
 * derives nominal absorbed power, nominal output and internal auxiliary power from fixed matrix
 * cells. The reversible builder calls that method twice and merges the heating and cooling results
 * into one object. The other helpers size matrices from temperature axes already set on a target
 * and check the shape of user matrices, scale uncertified cells of a performance matrix, and fill
 * a combined service-plus-hot-water object with its defaults and corrections.
 */
using RE2020.Entree.Gen;
using System;

using COMETH_Donnees = RE2020.Core;
using RE2020.Core; 

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_Generateur_Service
    {
        /// <summary>
        /// Returns a heating or cooling generator, chosen by Id_FouGen_Mod. Any other mode ends in
        /// the InputDataException at the bottom, and so does an unknown system kind inside either
        /// service. The declared return type is the base class, so a caller that needs the concrete
        /// heating or cooling subtype must cast it, as the reversible builder does.
        /// </summary>
        private COMETH_Donnees.COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aRT_Generateur_Thermodynamique)
        {
            // Each system case assigns this before handing it to the matrix builder, so the
            // initial 0 is never passed on. It is only forwarded to the builder and is not stored
            // on the generator.
            double Taux_Chargement_Pabs = 0;

            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage)
            {
                // The heating object gets its identity fields first, and then the shared
                // mono-service copier runs on it. If that copier sets a field that the case below
                // assigns again, the case's value wins because it is written afterwards.
                var Generateur_MG_Ch = new COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage();
                Generateur_MG_Ch.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                Generateur_MG_Ch.Index = aRT_Generateur_Thermodynamique.Index;
                Generateur_MG_Ch.Name = aRT_Generateur_Thermodynamique.Name;
                Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service(aRT_Generateur_Thermodynamique, Generateur_MG_Ch);

                // The five arrays start as null and are filled by the builder through its ref
                // parameters. Each one is dereferenced by Clone right after the call, so the
                // builder must assign all five or a NullReferenceException follows.
                double[] aVal_temp_amont = null;
                double[] aVal_temp_aval = null;
                double[,] aMatrice_Performances = null, aMatrice_Puissance_Absorbee_Pleine_Charge = null, aMatrice_Puissance_Auxi_Pleine_Charge = null;
                // The system kind selects the builder method and the load ratio. Both heating
                // kinds then share the same sequence: set service and fluid, build, clone, derive
                // nominal values, and resolve Paux_uint.
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Ch)
                {
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau:
                        // The load ratio for this system kind is passed as Taux_Chargement_Pabs to
                        // the builder. Its value differs per kind: 1.30 here, 1.40 for the air
                        // heating case, 1.00 and 1.25 for the two cooling cases.
                        Taux_Chargement_Pabs = 1.30;
                        Generateur_MG_Ch.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Generateur_MG_Ch.Id_Fl_Aval = E_Id_Fluide.Eau;
                        // Heating keeps the maximum downstream and minimum upstream temperature
                        // limits. The cooling branch copies the opposite pair.
                        Generateur_MG_Ch.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Generateur_MG_Ch.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // Inputs are the declared pivot values, the user matrices Pabs,
                        // Performance and Paux_uext, and the certification flags Statut_COR. The
                        // enum statuses and the two temperature selectors are cast to int, so the
                        // builder receives their numeric codes. Results come back only through the
                        // five ref arguments.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                            (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                            Taux_Chargement_Pabs,
                                                                                                            (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Pabs,
                                                                                                            aRT_Generateur_Thermodynamique.Performance,
                                                                                                            aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                            aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                            ref aVal_temp_amont, ref aVal_temp_aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge,
                                                                                                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Ch);

                        // Clone gives the generator its own arrays, so later changes to the
                        // builder's arrays and to these do not reach each other. A shallow clone
                        // is enough for the double matrices because their elements are values.
                        Generateur_MG_Ch.Val_Temp_Amont = (double[])aVal_temp_amont.Clone();
                        Generateur_MG_Ch.Val_Temp_Aval = (double[])aVal_temp_aval.Clone();

                        Generateur_MG_Ch.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        Generateur_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Generateur_MG_Ch.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();

                        // Counts are taken from the axes just stored, which keeps Nb_Temp_Amont
                        // and Nb_Temp_Aval equal to the lengths the calculation will index.
                        Generateur_MG_Ch.Nb_Temp_Amont = Generateur_MG_Ch.Val_Temp_Amont.Length;
                        Generateur_MG_Ch.Nb_Temp_Aval = Generateur_MG_Ch.Val_Temp_Aval.Length;

                        // Nominal absorbed power is read from the fixed zero-based cell [1, 3].
                        // The returned matrix therefore needs at least 2 rows and 4 columns, or an
                        // IndexOutOfRangeException is thrown.
                        Generateur_MG_Ch.Pabs_Nom = Generateur_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        // Nominal output is absorbed power times performance at the same cell. For
                        // example, 10000 W absorbed with a performance of 1.5 gives Pn_Gen = 15000
                        // W.
                        Generateur_MG_Ch.Pn_Gen = Generateur_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Generateur_MG_Ch.Matrice_Performances[1, 3];

                        // A declared Paux_uint is multiplied by 1000, so 0.4 becomes 400 W. A
                        // default value is 6 % of Pabs_Nom, which therefore has to be set just
                        // above: 20000 W gives 1200 W. Any other status throws.
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            Generateur_MG_Ch.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;     // Convertion en W
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            Generateur_MG_Ch.Paux_uint = 0.06 * Generateur_MG_Ch.Pabs_Nom; // On donne les valeurs en W  // Méthode TH-F D-18-E-CVF pour tout ce qui suit
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;
                    // Follows the water case step by step with a ratio of 1.40 and air as the
                    // downstream fluid. The builder also receives Theta_am_moteur_seul, cast to
                    // double.
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_air_recycle:
                        Taux_Chargement_Pabs = 1.40;
                        Generateur_MG_Ch.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                        Generateur_MG_Ch.Id_Fl_Aval = E_Id_Fluide.Air;
                        Generateur_MG_Ch.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                        Generateur_MG_Ch.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                        // This builder takes one more argument than the water one, the engine-only
                        // upstream temperature, placed after the two temperature selectors.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Ch(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                                    (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                                    Taux_Chargement_Pabs,
                                                                                                                    (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Pabs,
                                                                                                                    aRT_Generateur_Thermodynamique.Performance,
                                                                                                                    aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                                    aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                                    ref aVal_temp_amont, ref aVal_temp_aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge,
                                                                                                                    (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Ch, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Ch, (double)aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);

                        // Cloned exactly as in the water case, so the generator owns independent
                        // copies of the axes and matrices.
                        Generateur_MG_Ch.Val_Temp_Amont = (double[])aVal_temp_amont.Clone();
                        Generateur_MG_Ch.Val_Temp_Aval = (double[])aVal_temp_aval.Clone();

                        Generateur_MG_Ch.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        Generateur_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Generateur_MG_Ch.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();

                        // The counts again follow the stored axes rather than any count read from
                        // the input.
                        Generateur_MG_Ch.Nb_Temp_Amont = Generateur_MG_Ch.Val_Temp_Amont.Length;
                        Generateur_MG_Ch.Nb_Temp_Aval = Generateur_MG_Ch.Val_Temp_Aval.Length;

                        // Unlike the other three system kinds, this one reads the nominal values
                        // at cell [3, 3]. The heating matrices from this builder therefore need at
                        // least 4 rows and 4 columns.
                        Generateur_MG_Ch.Pabs_Nom = Generateur_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3];
                        // The product uses the same cell: 8000 W absorbed with a performance of
                        // 1.2 gives Pn_Gen = 9600 W.
                        Generateur_MG_Ch.Pn_Gen = Generateur_MG_Ch.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * Generateur_MG_Ch.Matrice_Performances[3, 3];


                        // Same declared, default or throw rule as the water case. Here the default
                        // depends on Pabs_Nom taken from cell [3, 3]: 8000 W gives 480 W.
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            Generateur_MG_Ch.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;     // Convertion en W
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            Generateur_MG_Ch.Paux_uint = 0.06 * Generateur_MG_Ch.Pabs_Nom; // Méthode TH-F D-18-E-CVF pour tout ce qui suit
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;
                    // Any other heating system kind is rejected, and the input object is attached
                    // to the exception.
                    default:
                        throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }

                // This line is reached only after a case ran to its break, since every other path
                // out of the switch throws.
                return Generateur_MG_Ch;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Refroidissement)
            {
                // Cooling mirrors the heating branch with its own concrete type, Refroidissement
                // as the service, and the cooling temperature fields and builder methods.
                var Generateur_MG_Fr = new COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement();
                Generateur_MG_Fr.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                Generateur_MG_Fr.Index = aRT_Generateur_Thermodynamique.Index;
                Generateur_MG_Fr.Name = aRT_Generateur_Thermodynamique.Name;
                // As in heating, the shared copier runs before the switch, so any field it sets
                // that the case assigns again takes the case's value.
                Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service(aRT_Generateur_Thermodynamique, Generateur_MG_Fr);

                double[] aVal_temp_amont = null;
                double[] aVal_temp_aval = null;
                double[,] aMatrice_Performances = null, aMatrice_Puissance_Absorbee_Pleine_Charge = null, aMatrice_Puissance_Auxi_Pleine_Charge = null;
                switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Fr)
                {
                    // For this water-side cooling kind the builder receives a ratio of 1.00.
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_eau:
                        Taux_Chargement_Pabs = 1.00;
                        Generateur_MG_Fr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                        Generateur_MG_Fr.Id_Fl_Aval = E_Id_Fluide.Eau;
                        // Cooling stores the maximum upstream and minimum downstream limits
                        // instead of the heating pair.
                        Generateur_MG_Fr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        Generateur_MG_Fr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                        // The arguments match the heating water call, except that the temperature
                        // selectors come from the cooling fields.
                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                            (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                            Taux_Chargement_Pabs,
                                                                                                            (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                            aRT_Generateur_Thermodynamique.Pabs,
                                                                                                            aRT_Generateur_Thermodynamique.Performance,
                                                                                                            aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                            aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                            ref aVal_temp_amont, ref aVal_temp_aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge,
                                                                                                            (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Fr);
                        // As in heating, the builder's outputs are cloned, so none of the five ref
                        // arrays may be left null.
                        Generateur_MG_Fr.Val_Temp_Amont = (double[])aVal_temp_amont.Clone();
                        Generateur_MG_Fr.Val_Temp_Aval = (double[])aVal_temp_aval.Clone();

                        Generateur_MG_Fr.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        Generateur_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Generateur_MG_Fr.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();

                        Generateur_MG_Fr.Nb_Temp_Amont = Generateur_MG_Fr.Val_Temp_Amont.Length;
                        Generateur_MG_Fr.Nb_Temp_Aval = Generateur_MG_Fr.Val_Temp_Aval.Length;

                        // Both cooling kinds read the nominal cell [1, 3], like the heating water
                        // case. For example, Pabs 12000 W with performance 0.9 gives Pn_Gen =
                        // 10800 W.
                        Generateur_MG_Fr.Pabs_Nom = Generateur_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        Generateur_MG_Fr.Pn_Gen = Generateur_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Generateur_MG_Fr.Matrice_Performances[1, 3];


                        // A declared value is converted to W, and the default is 6 % of the
                        // cooling Pabs_Nom: 12000 W gives 720 W. Any other status throws.
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            Generateur_MG_Fr.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;     // Convertion en W
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            Generateur_MG_Fr.Paux_uint = 0.06 * Generateur_MG_Fr.Pabs_Nom; // On donne les valeurs en W  // Méthode TH-F D-18-E-CVF pour tout ce qui suit
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;
                    // For this air-side cooling kind the ratio is 1.25 and the downstream fluid is
                    // air. Unlike the heating air case, no engine-only temperature is passed to
                    // the builder.
                    case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                        Taux_Chargement_Pabs = 1.25;
                        Generateur_MG_Fr.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                        Generateur_MG_Fr.Id_Fl_Aval = E_Id_Fluide.Air;
                        Generateur_MG_Fr.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                        Generateur_MG_Fr.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                        Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Fr(aRT_Generateur_Thermodynamique.Name, (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                                    (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                                    Taux_Chargement_Pabs,
                                                                                                                    (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                                    aRT_Generateur_Thermodynamique.Pabs,
                                                                                                                    aRT_Generateur_Thermodynamique.Performance,
                                                                                                                    aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                                    aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                                    ref aVal_temp_amont, ref aVal_temp_aval, ref aMatrice_Performances, ref aMatrice_Puissance_Absorbee_Pleine_Charge, ref aMatrice_Puissance_Auxi_Pleine_Charge,
                                                                                                                    (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr, (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr);
                        // The cloning and the count derivation that follows are identical to the
                        // cooling water case.
                        Generateur_MG_Fr.Val_Temp_Amont = (double[])aVal_temp_amont.Clone();
                        Generateur_MG_Fr.Val_Temp_Aval = (double[])aVal_temp_aval.Clone();

                        Generateur_MG_Fr.Matrice_Performances = (double[,])aMatrice_Performances.Clone();
                        Generateur_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])aMatrice_Puissance_Absorbee_Pleine_Charge.Clone();
                        Generateur_MG_Fr.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])aMatrice_Puissance_Auxi_Pleine_Charge.Clone();

                        Generateur_MG_Fr.Nb_Temp_Amont = Generateur_MG_Fr.Val_Temp_Amont.Length;
                        Generateur_MG_Fr.Nb_Temp_Aval = Generateur_MG_Fr.Val_Temp_Aval.Length;

                        // Again cell [1, 3], so the matrices need at least 2 rows and 4 columns.
                        Generateur_MG_Fr.Pabs_Nom = Generateur_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                        Generateur_MG_Fr.Pn_Gen = Generateur_MG_Fr.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * Generateur_MG_Fr.Matrice_Performances[1, 3];

                        // Pabs_Nom was set just above, which the 6 % default depends on.
                        if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                        {
                            Generateur_MG_Fr.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;     // Convertion en W
                        }
                        else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
                        {
                            Generateur_MG_Fr.Paux_uint = 0.06 * Generateur_MG_Fr.Pabs_Nom; // Méthode TH-F D-18-E-CVF pour tout ce qui suit
                        }
                        else
                        {
                            throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                        }
                        break;
                    // Any other cooling system kind is rejected with the input attached.
                    default:
                        throw new InputDataException("Le type de générateur thermodynamique de refroidissement que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                }

                return Generateur_MG_Fr;
            }
            else
            {
                // Any mode that is neither heating nor cooling lands here. The exception names
                // Id_FouGen_Mod as the field at fault.
                throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS",
                    aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Id_FouGen_Mod)}");
            }
        }

        /// <summary>
        /// Builds a reversible generator from two single-service builds and then sets the fields
        /// they share. The heating input must carry mode Chauffage and the cooling input mode
        /// Refroidissement. Otherwise the cast of the returned base object throws
        /// InvalidCastException, or the single-service method throws for other modes first.
        /// </summary>
        private COMETH_Donnees.COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz_Reversible(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible aT_Data_Generateur_Thermodynamique_Reversible)
        {
            COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible Generateur_MG_Reversible = new COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible();
            // The heating half is built first. Its Id_Fl_Aval and last downstream temperature are
            // read further down.
            Generateur_MG_Reversible.Generateur_Thermo_MG_Chauffage = (COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage)Create_Generateur_Thermodynamique_Moteur_Gaz(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Chauffage);
            Generateur_MG_Reversible.Generateur_Thermo_MG_Refroidissement = (COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement)Create_Generateur_Thermodynamique_Moteur_Gaz(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Refroidissement);
            // The category comes from Cat_Gen on the reversible input, not from either half.
            Generateur_MG_Reversible.Id_type = aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;
            // Only the heating half supplies the downstream fluid for the combined object.
            Generateur_MG_Reversible.Id_Fl_Aval = Generateur_MG_Reversible.Generateur_Thermo_MG_Chauffage.Id_Fl_Aval;
            Generateur_MG_Reversible.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            Generateur_MG_Reversible.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            Generateur_MG_Reversible.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            // Heating and cooling priorities, group and name are copied from the reversible input,
            // not from the two halves.
            Generateur_MG_Reversible.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            Generateur_MG_Reversible.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            Generateur_MG_Reversible.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            Generateur_MG_Reversible.Id_En_Gen = E_Id_En_Gen.Gaz;
            // Pn_Gen and Ret_Gnr on the combined object are fixed values. The halves keep the
            // Pn_Gen each computed from its own matrices.
            Generateur_MG_Reversible.Pn_Gen = 0.0;
            Generateur_MG_Reversible.Ret_Gnr = 0.6;
            Generateur_MG_Reversible.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement;
            // The combined object gets a two-point downstream axis: the first cooling downstream
            // temperature and the last heating one. Cooling {7, 12, 18} with heating {35, 45, 55}
            // gives {7, 55}. Both halves need at least one downstream temperature.
            Generateur_MG_Reversible.Val_Temp_Aval = new double[2]
            {
            Generateur_MG_Reversible.Generateur_Thermo_MG_Refroidissement.Val_Temp_Aval[0],
            Generateur_MG_Reversible.Generateur_Thermo_MG_Chauffage.Val_Temp_Aval[Generateur_MG_Reversible.Generateur_Thermo_MG_Chauffage.Nb_Temp_Aval - 1]
            };
            // This count is kept equal to the length of the two-element axis above.
            Generateur_MG_Reversible.Nb_Temp_Aval = 2;
            // Rdim is pushed onto both halves after they were built, so any Rdim the
            // single-service path gave them is replaced by the reversible input's value.
            Generateur_MG_Reversible.Generateur_Thermo_MG_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            Generateur_MG_Reversible.Generateur_Thermo_MG_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            return Generateur_MG_Reversible;
        }

        /// <summary>
        /// Creates zero-filled matrices sized from the temperature axes and, when the data is
        /// certified or measured, checks that the user matrices match that size. Val_Temp_Amont and
        /// Val_Temp_Aval must already be set on the target, or the Length reads throw
        /// NullReferenceException.
        /// </summary>
        private void InitializeMatriceCOMETHData_MG(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            int NbTemperatureAmont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int NbTemperatureAval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;

            // Used only inside error messages, where it gives the enum name of the operating mode.
            string TexteFonctionnementMachine = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();

            // Stocker les nb de points dans les variables des caractéristiques de la machine
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = NbTemperatureAmont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = NbTemperatureAval;

            // Instancier les matrices avec les bonnes dimensions
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[NbTemperatureAval, NbTemperatureAmont];
            // Each matrix shares the [downstream, upstream] layout of the one above. With 3
            // downstream and 5 upstream temperatures, all three are 3×5 arrays of zeros. Matrices
            // already on the target are replaced.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[NbTemperatureAval, NbTemperatureAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[NbTemperatureAval, NbTemperatureAmont];

            // Test dans le cas où la donnée certifiée est entrée mannuellement.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee_PC == E_Existe_Valeur_Certifiee.Val_Perf_Certifiee_ou_Mesuree)
            {
                // The checks run only for certified or measured data; for other statuses none of
                // the user matrices is checked here. Each of Performance, Pabs, Statut_COR and
                // Paux_uext must have NbTemperatureAval rows and NbTemperatureAmont columns, and
                // the first mismatch throws.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != NbTemperatureAval)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + TexteFonctionnementMachine + " doit avoir " + NbTemperatureAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Performance)}");
                }
                // Columns follow the upstream axis. With the 3×5 example, a Performance of 3×4
                // fails here after the row check passed.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != NbTemperatureAmont)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + "): la matrice des performances en " + TexteFonctionnementMachine + " doit avoir " + NbTemperatureAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Performance)}");
                }

                // Pabs must have the same shape as Performance, for example 3 rows and 5 columns.
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != NbTemperatureAval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + NbTemperatureAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Pabs)}");
                }

                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != NbTemperatureAmont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + NbTemperatureAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Pabs)}");
                }

                // Statut_COR must match too, because AppliqueCorrectionSiNonCertifie_MG walks it
                // cell by cell beside a performance matrix.
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(0) != NbTemperatureAval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbTemperatureAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                }

                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(1) != NbTemperatureAmont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + NbTemperatureAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 10.21", aRT_Generateur_Thermodynamique, "COR");
                }

                // Matrice des Paux_pc
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(0) != NbTemperatureAval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NbTemperatureAval.ToString() + " lignes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                }

                // The auxiliary matrix is checked last. Its errors are reported under the label
                // Paux_pc.
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(1) != NbTemperatureAmont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + NbTemperatureAmont.ToString() + " colonnes pour cette machine. Cf. Méthode Section 6.22", aRT_Generateur_Thermodynamique, "Paux_pc");
                }

            }
        }

        /// <summary>
        /// Changes aCop in place: each cell whose flag in Statut_COR is 2 is multiplied by 0.9, so
        /// 3.2 becomes 2.88, and cells flagged 1 stay as they are. The loop bounds come from
        /// Statut_COR, so aCop must be at least that large. Calling the method twice applies the
        /// factor twice.
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie_MG(double[,] aCop, RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aGenerateurThermo)
        {
            for (int i = 0; i < aGenerateurThermo.Statut_COR.GetLength(0); i++)
            {
                for (int j = 0; j < aGenerateurThermo.Statut_COR.GetLength(1); j++)
                {
                    if (aGenerateurThermo.Statut_COR[i, j] == 2)
                    {

                        aCop[i, j] = aCop[i, j] * 0.9;

                    }
                    else if (aGenerateurThermo.Statut_COR[i, j] != 1 && aCop[i, j] != 0)
                    {
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }

        /// <summary>
        /// Fills a gas-engine object that serves both a space service and hot water from its input,
        /// then applies status-dependent defaults and corrections. The mode must be
        /// Chauffage_et_ECS or Refroidissement_et_ECS. That mode selects the hot-water pivot
        /// efficiency, the default Paux0 and whether Dfou0 is set.
        /// </summary>
        private void Copy_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Mono_Service(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible aRT_Generateur_Thermodynamique, COMETH_Donnees.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_MonoPoste aData_Generateur_Thermodynamique)
        {
            aData_Generateur_Thermodynamique.Index = aRT_Generateur_Thermodynamique.Index;
            aData_Generateur_Thermodynamique.Name = aRT_Generateur_Thermodynamique.Name;

            // Type and energy carrier are fixed here and are not read from the input.
            aData_Generateur_Thermodynamique.Id_type = E_Generateur.PAC_Moteur_Gaz;
            aData_Generateur_Thermodynamique.Id_En_Gen = E_Id_En_Gen.Gaz;
            aData_Generateur_Thermodynamique.Id_Fl_Amont = aRT_Generateur_Thermodynamique.Id_Fl_Amont;
            aData_Generateur_Thermodynamique.Id_Source_Amont = aRT_Generateur_Thermodynamique.Id_Source_Amont;
            // This is an enum-to-enum cast, so the value is carried over by its numeric code, and
            // the two enums' codes must line up.
            aData_Generateur_Thermodynamique.Type_Lim_T = (E_Type_Lim_T)aRT_Generateur_Thermodynamique.Lim_Theta;
            // These two are provisional: every branch of the speed block below overwrites them.
            aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
            aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
            aData_Generateur_Thermodynamique.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint;

            // Nominal absorbed power is taken directly from the declared pivot value, with no
            // matrix involved.
            aData_Generateur_Thermodynamique.Pabs_Nom = aRT_Generateur_Thermodynamique.Val_Pabs_Pivot;

            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;
            aData_Generateur_Thermodynamique.Idpriorite_Ch = aRT_Generateur_Thermodynamique.Idpriorite_Ch;
            aData_Generateur_Thermodynamique.Idpriorite_Fr = aRT_Generateur_Thermodynamique.Idpriorite_Fr;

            aData_Generateur_Thermodynamique.Tecs_max = aRT_Generateur_Thermodynamique.Tecs_max;
            aData_Generateur_Thermodynamique.Taval_ecs_nom = aRT_Generateur_Thermodynamique.Taval_ecs_nom;
            aData_Generateur_Thermodynamique.Ppompe_ECS = aRT_Generateur_Thermodynamique.Ppompe_ECS;
            // Deq comes from a class field, so every object built here gets the same value.
            aData_Generateur_Thermodynamique.Deq = m_Deq_MG_Conventionnel;

            // pas d'autres cas que : 
            // - Chauffage (ou refroidissement) seul
            // - ou chauffage et ECS
            // - ou refroidissement et ECS
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Chauffage_et_ECS)
            {
                // The hot-water pivot efficiency is the one paired with the space service, heating
                // here and cooling in the next branch.
                aData_Generateur_Thermodynamique.Eff_ECS_pivot = aRT_Generateur_Thermodynamique.Eff_ECS_pivot_ch;
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Refroidissement_et_ECS)
            {
                aData_Generateur_Thermodynamique.Eff_ECS_pivot = aRT_Generateur_Thermodynamique.Eff_ECS_pivot_fr;
            }
            else
            {
                // Past this check, Id_FouGen_Mod is one of the two allowed modes. The Paux0
                // default below relies on that to always assign a value.
                throw new InputDataException("La valeur prise par Id_FouGen_Mod est inconnue. Choisir entre 1 ou 2", aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Id_FouGen_Mod)}");
            }

            // Runs after the mode check and before the part-load values are resolved.
            Test_Param_Point_de_charge(aRT_Generateur_Thermodynamique);

            // A variable-speed engine takes its part-load values according to Statut_CP. A
            // fixed-speed engine gets 1 for both values, whatever the input holds.
            if (aRT_Generateur_Thermodynamique.Fonct_Moteur == E_Fonctionnement_Moteur.Vitesse_variable)
            {
                if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Par_Defaut)
                {
                    aData_Generateur_Thermodynamique.LRcontmin = m_LRContMin_MG_Default;
                    // The cooling default is chosen from Id_Fou_Gen already on the target object,
                    // since this method never assigns that field.
                    if (aData_Generateur_Thermodynamique.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement_et_ECS)
                    {
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default_fr;
                    }
                    else
                    {
                        aData_Generateur_Thermodynamique.CCP_LRcontmin = m_CCP_LRContMin_MG_Default;
                    }
                }
                else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Justifiee)
                {
                    // A justified value is corrected with class constants: the correction is added
                    // to LRcontmin and multiplies CCP_LRcontmin.
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin + m_LRContMin_MG_Correction;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin * m_CcpLRContMin_MG_Correction;
                }
                else if (aRT_Generateur_Thermodynamique.Statut_CP == E_Valeur_Certifie_Justifiee_Defaut.Valeur_Certifiee)
                {
                    // Certified values pass through unchanged. Any other status throws.
                    aData_Generateur_Thermodynamique.LRcontmin = aRT_Generateur_Thermodynamique.LRcontmin;
                    aData_Generateur_Thermodynamique.CCP_LRcontmin = aRT_Generateur_Thermodynamique.CCP_LRcontmin;
                }
                else
                {
                    throw new InputDataException("La valeur prise par Statut_Fonctionnement_Continu est inconnue. Choisir entre 0, 1 ou 2", aRT_Generateur_Thermodynamique, "Statut_Fonctionnement_Continu");
                }
            }
            else
            {
                aData_Generateur_Thermodynamique.LRcontmin = 1;
                aData_Generateur_Thermodynamique.CCP_LRcontmin = 1;
            }

            // Auxiliaires à l'arrêt Paux0
            if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Valeur_Par_Defaut)
            {
                // Because the mode was validated above, exactly one of these two tests matches, so
                // the default path always sets Paux0. The defaults are class constants converted
                // by ×1000 like a declared value, so 0.05 becomes 50 W.
                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Chauffage_et_ECS)
                {
                    aData_Generateur_Thermodynamique.Paux0 = m_Paux0_ChEcs_MG_Default * 1000; // Convertion en W
                }

                if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Refroidissement_et_ECS)
                {
                    aData_Generateur_Thermodynamique.Paux0 = m_Paux0_Fr_MG_Default * 1000; // Convertion en W
                }
            }
            else if (aRT_Generateur_Thermodynamique.Statut_Paux0 == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
            {
                // A declared Paux0 is converted the same way: 0.02 becomes 20 W.
                aData_Generateur_Thermodynamique.Paux0 = aRT_Generateur_Thermodynamique.Paux0 * 1000; //Convertion en W
            }
            else
            {
                throw new InputDataException("La valeur prise par Statut_Paux0 est inconnue. Choisir entre 1 ou 2", aRT_Generateur_Thermodynamique, $"{nameof(aRT_Generateur_Thermodynamique.Statut_Paux0)}");
            }


            // Rdim is written again with the same input value as at the top.
            aData_Generateur_Thermodynamique.Rdim = aRT_Generateur_Thermodynamique.Rdim;

            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Chauffage_et_ECS || aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mode14.Refroidissement_et_ECS)
            {
                // Dfou0 depends on the emitter type: 32, 19, 6 and 2 for the four listed kinds.
                // Any other emitter type leaves Dfou0 at whatever value it already had.
                if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Plancher_et_plafond_chauffant_ou_rafraichissant_integres_au_bati_inertie_forte)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 32;
                }

                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.Radiateurs_et_plafonds_chauffants_ou_rafraichissant_d_inertie_moyenne)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 19;
                }

                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.VCV_plafonds_chauffants_ou_rafraichissant_d_inertie_faible)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 6;
                }

                else if (aRT_Generateur_Thermodynamique.Typo_Emetteur == E_Emetteur.systemes_a_air)
                {
                    aData_Generateur_Thermodynamique.Dfou0 = 2;
                }
            }
        }
    }
}
