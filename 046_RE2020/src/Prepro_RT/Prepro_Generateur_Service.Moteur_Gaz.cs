/*
 * Turns a gas-engine thermodynamic generator described in the RE2020 input model into the COMETH
 * generator objects that the calculation uses. The mono-service builder branches first on heating
 * or cooling mode and then on the system kind. Each branch sets the fluid and temperature limits,
 * has the shared Outils_Prepro_Generateur instance build the temperature axes and the performance,
 * absorbed-power and auxiliary-power matrices, and then derives the nominal power and internal
 * auxiliary power from them. The reversible builder calls the mono-service builder once for each
 * mode and wraps both results. The two helpers in the last region size and check the user
 * matrices, and lower any uncertified performance value by 10%.
 */
using COMETH.Data;
using COMETH.Data.Entree;
using COMETH.Data.Entree.Gen;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage;
using COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement;
using COMETH.Data.Entree.Gen.Production_ou_Stockage;
using COMETH.Outils;
using RE2020.Entree.Gen;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;

namespace RE2020.Prepro_RT
{
    /// <summary>
    /// Preprocessing service that builds COMETH generator objects from RE2020 input objects; this
    /// part holds the gas-engine thermodynamic generators.
    /// </summary>
    internal class Prepro_Generateur_Service
    {


        #region GénérateurThermodynamique

        /// <summary>
        /// Crée un objet <see cref="COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur"/> de type <see cref="COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Chauffage.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage"/>
        /// ou de type <see cref="COMETH.Data.Entree.Gen.Data_Generateur.Thermodynamique.Moteur_Gaz.Refroidissement.COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement"/> à partir d'un objet
        /// <see cref="RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible"/> dont on déduira également <see cref="COMETH.Data.Entree.Gen.Data_Generateur.COMETH_Data_Generateur"/>.
        /// </summary>
        /// <param name="aRT_Generateur_Thermodynamique">Le générateur thermodynamique sous sa forme RTData</param>
        /// <returns>Le générateur thermodynamique sous sa forme GMD.DATA</returns>
        /// <exception cref="RE2020.Extensions.InputDataException">Le type de générateur souhaité n'est pas disponible</exception>
        private COMETH_Data_Generateur Create_Generateur_Thermodynamique_Moteur_Gaz(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aRT_Generateur_Thermodynamique)
        {
            // Declared without a value because each case of the inner switches sets it before the
            // matrix builder reads it; a default case throws before any use.
            double Cstrt_Corr_COP;

            //On stocke le point pivot dans un tableau d'entier: Première colonne: position Aval, deuxième colonne: position Amont
            PointPivot PositionValeurPivot = aRT_Generateur_Thermodynamique.PositionValeurPivot;
            int[] Pivot = new int[]
            {
                PositionValeurPivot.PosAval,
                PositionValeurPivot.PosAmont
            };
            // Only heating and cooling are accepted here; any other Id_FouGen_Mod, ECS included,
            // falls to the final InputDataException naming the Id_FouGen_Mod field.
            if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage)
            {
                // The heating result is built in this block and returned from inside it, so
                // control never reaches the cooling branch.
                COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage aGenTermo;
                {
                    // Identity fields (parent production/storage link, index, name) are copied
                    // first. Both objects then go to
                    // Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service for the fields that
                    // heating and cooling share.
                    aGenTermo = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage();
                    aGenTermo.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                    aGenTermo.Index = aRT_Generateur_Thermodynamique.Index;
                    aGenTermo.Name = aRT_Generateur_Thermodynamique.Name;

                    this.Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service(aRT_Generateur_Thermodynamique, aGenTermo);

                    // These start as null because they are passed by ref and filled by the matrix
                    // builder. If the builder left one null, the Clone calls below would throw
                    // NullReferenceException.
                    double[] result_Temp_Amont = null;
                    double[] result_Temp_Aval = null;
                    double[,] result_Performance = null;
                    double[,] result_Pabs = null;
                    double[,] result_Paux = null;

                    // The heating system kind picks the correction constant, the downstream fluid
                    // and which matrix builder and temperature selectors are used; an unknown kind
                    // throws InputDataException.
                    switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Ch)
                    {
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.Const_Sys_Ch_Eau_ExtAirEau_Air_Eau:
                            // Correction constant for the water-downstream heating case, passed to
                            // the matrix builder as Cstrt_Corr_COP; the air-recycled heating case
                            // uses 1.4 instead.
                            Cstrt_Corr_COP = 1.3;

                            // Heating sets the downstream maximum and upstream minimum
                            // temperatures. The cooling branch sets the mirror pair, upstream
                            // maximum and downstream minimum.
                            aGenTermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                            aGenTermo.Id_Fl_Aval = E_Id_Fluide.Eau;

                            aGenTermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                            aGenTermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                            // Gets the data status and pivot values (absorbed power, GUE, external
                            // auxiliary power), the user matrices with their certification
                            // statuses, and the two temperature selectors. The enum statuses and
                            // selectors are cast to int for it. It returns the temperature axes
                            // and the three matrices through the ref arguments.
                            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                               Cstrt_Corr_COP,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Pabs,
                                                                                                               aRT_Generateur_Thermodynamique.Performance,
                                                                                                               aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                               aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                               ref result_Temp_Amont,
                                                                                                               ref result_Temp_Aval,
                                                                                                               ref result_Performance,
                                                                                                               ref result_Pabs,
                                                                                                               ref result_Paux,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Ch,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Ch);
                            // Clone gives the generator its own arrays. Because the elements are
                            // doubles, the values themselves are copied, so later changes to the
                            // result arrays do not reach the generator.
                            aGenTermo.Val_Temp_Amont = (double[])result_Temp_Amont.Clone();
                            aGenTermo.Val_Temp_Aval = (double[])result_Temp_Aval.Clone();
                            aGenTermo.Matrice_Performances = (double[,])result_Performance.Clone();
                            aGenTermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])result_Pabs.Clone();
                            aGenTermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])result_Paux.Clone();
                            // The axis counts come from the cloned arrays, so they always match
                            // what the matrices were built with.
                            aGenTermo.Nb_Temp_Amont = aGenTermo.Val_Temp_Amont.Length;
                            aGenTermo.Nb_Temp_Aval = aGenTermo.Val_Temp_Aval.Length;
                            // The nominal absorbed power is read at row 1, column 3 of the
                            // absorbed-power matrix, so that matrix needs at least 2 rows and 4
                            // columns or an IndexOutOfRangeException follows. Pn_Gen multiplies it
                            // by the performance at the same cell: absorbed power 10 and
                            // performance 1.3 give 13.
                            aGenTermo.Pabs_Nom = aGenTermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                            aGenTermo.Pn_Gen = aGenTermo.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aGenTermo.Matrice_Performances[1, 3];
                            // A declared internal auxiliary power is scaled by 1000. A default one
                            // is set to 6% of the nominal absorbed power, so Pabs_Nom 20000 gives
                            // 1200. Any other status throws.
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                aGenTermo.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Defaut)
                            {
                                aGenTermo.Paux_uint = 0.06 * aGenTermo.Pabs_Nom;
                            }
                            else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                            break;
                        // Air-recycled heating case: same steps as the water case, but with air
                        // downstream, another correction constant, another builder and the nominal
                        // cell at [3,3].
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.Const_Sys_Ch_Air_Rec_ExtAirRec_Air_Eau:
                            Cstrt_Corr_COP = 1.4;

                            aGenTermo.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage;
                            aGenTermo.Id_Fl_Aval = E_Id_Fluide.Air;

                            aGenTermo.Theta_Max_Av = aRT_Generateur_Thermodynamique.Theta_Max_Av;
                            aGenTermo.Theta_Min_Am = aRT_Generateur_Thermodynamique.Theta_Min_Am;

                            // Unlike the water builder, this one also gets Theta_am_moteur_seul as
                            // an extra last argument.
                            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Ch(aRT_Generateur_Thermodynamique.Name,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                                       Cstrt_Corr_COP,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Pabs,
                                                                                                                       aRT_Generateur_Thermodynamique.Performance,
                                                                                                                       aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                                       aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                                       ref result_Temp_Amont,
                                                                                                                       ref result_Temp_Aval,
                                                                                                                       ref result_Performance,
                                                                                                                       ref result_Pabs,
                                                                                                                       ref result_Paux,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Ch,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Ch,
                                                                                                                       aRT_Generateur_Thermodynamique.Theta_am_moteur_seul);
                            aGenTermo.Val_Temp_Amont = (double[])result_Temp_Amont.Clone();
                            aGenTermo.Val_Temp_Aval = (double[])result_Temp_Aval.Clone();
                            aGenTermo.Matrice_Performances = (double[,])result_Performance.Clone();
                            aGenTermo.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])result_Pabs.Clone();
                            aGenTermo.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])result_Paux.Clone();
                            aGenTermo.Nb_Temp_Amont = aGenTermo.Val_Temp_Amont.Length;
                            aGenTermo.Nb_Temp_Aval = aGenTermo.Val_Temp_Aval.Length;
                            // Here the nominal cell is row 3, column 3, so the absorbed-power
                            // matrix needs at least 4 rows and 4 columns. With Pabs 8 and
                            // performance 1.5 there, Pn_Gen is 12.
                            aGenTermo.Pabs_Nom = aGenTermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3];
                            aGenTermo.Pn_Gen = aGenTermo.Matrice_Puissance_Absorbee_Pleine_Charge[3, 3] * aGenTermo.Matrice_Performances[3, 3];
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                aGenTermo.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Defaut)
                            {
                                aGenTermo.Paux_uint = 0.06 * aGenTermo.Pabs_Nom;
                            }
                            else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                            break;
                        // Any heating system kind not listed above is rejected, with the input
                        // object attached to the exception.
                        default:
                            throw new InputDataException("Le type de générateur thermodynamique de chauffage que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                    }

                    return aGenTermo;
                }
            }
            else if (aRT_Generateur_Thermodynamique.Id_FouGen_Mod == E_Id_FouGen_Mod6.Refroidissement)
            {
                // Cooling branch: the same sequence as heating, with the cooling system kind, the
                // cooling builders and the mirrored temperature limits.
                COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement aGenTermoFR;
                {
                    // As in heating, the identity fields are set before the shared mono-service
                    // copy.
                    aGenTermoFR = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement();
                    aGenTermoFR.Id_Parent_Production_Stockage = aRT_Generateur_Thermodynamique.Id_Parent_Production_Stockage;
                    aGenTermoFR.Index = aRT_Generateur_Thermodynamique.Index;
                    aGenTermoFR.Name = aRT_Generateur_Thermodynamique.Name;

                    this.Copy_Generateur_Thermodynamique_Moteur_Gaz_Mono_Service(aRT_Generateur_Thermodynamique, aGenTermoFR);

                    // Filled through ref by the cooling matrix builder, then cloned below.
                    double[] result_Temp_Amont = null;
                    double[] result_Temp_Aval = null;
                    double[,] result_Performance = null;
                    double[,] result_Pabs = null;
                    double[,] result_Paux = null;

                    // The cooling system kind picks the correction constant (1.0 for water, 1.25
                    // for air-recycled), the downstream fluid and the builder.
                    switch (aRT_Generateur_Thermodynamique.Sys_Thermo_MG_Fr)
                    {
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Const_Sys_Fr_Eau_ExtAirEau_Air_Eau:
                            Cstrt_Corr_COP = 1.0;

                            aGenTermoFR.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                            aGenTermoFR.Id_Fl_Aval = E_Id_Fluide.Eau;
                            // For cooling, the upstream maximum and downstream minimum are copied
                            // instead of the heating pair.
                            aGenTermoFR.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            aGenTermoFR.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            // The cooling water builder takes the same argument list as the
                            // heating water builder, but with the cooling temperature selectors.
                            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_eau_Fr(aRT_Generateur_Thermodynamique.Name,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                               Cstrt_Corr_COP,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                               aRT_Generateur_Thermodynamique.Pabs,
                                                                                                               aRT_Generateur_Thermodynamique.Performance,
                                                                                                               aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                               aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                               ref result_Temp_Amont,
                                                                                                               ref result_Temp_Aval,
                                                                                                               ref result_Performance,
                                                                                                               ref result_Pabs,
                                                                                                               ref result_Paux,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Eau_Fr,
                                                                                                               (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Eau_Fr);
                            // Cloned for the same reason as in heating, so the generator owns its
                            // axes and matrices.
                            aGenTermoFR.Val_Temp_Amont = (double[])result_Temp_Amont.Clone();
                            aGenTermoFR.Val_Temp_Aval = (double[])result_Temp_Aval.Clone();
                            aGenTermoFR.Matrice_Performances = (double[,])result_Performance.Clone();
                            aGenTermoFR.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])result_Pabs.Clone();
                            aGenTermoFR.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])result_Paux.Clone();
                            aGenTermoFR.Nb_Temp_Amont = aGenTermoFR.Val_Temp_Amont.Length;
                            aGenTermoFR.Nb_Temp_Aval = aGenTermoFR.Val_Temp_Aval.Length;
                            // Both cooling cases read the nominal cell at row 1, column 3;
                            // absorbed power 5 and performance 3 there give Pn_Gen 15.
                            aGenTermoFR.Pabs_Nom = aGenTermoFR.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                            aGenTermoFR.Pn_Gen = aGenTermoFR.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aGenTermoFR.Matrice_Performances[1, 3];
                            // The internal auxiliary power follows the same declared, default (6%
                            // of Pabs_Nom) or throw rule as in heating.
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                aGenTermoFR.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Defaut)
                            {
                                aGenTermoFR.Paux_uint = 0.06 * aGenTermoFR.Pabs_Nom;
                            }
                            else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                            break;
                        // Air-recycled cooling case. Unlike its heating counterpart, its builder
                        // gets no Theta_am_moteur_seul argument, and it keeps the [1,3] nominal
                        // cell.
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Const_Sys_Fr_Air_Rec_ExtAirRec_Air_Eau:
                            Cstrt_Corr_COP = 1.25;

                            aGenTermoFR.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Refroidissement;
                            aGenTermoFR.Id_Fl_Aval = E_Id_Fluide.Air;
                            aGenTermoFR.Theta_Max_Am = aRT_Generateur_Thermodynamique.Theta_Max_Am;
                            aGenTermoFR.Theta_Min_Av = aRT_Generateur_Thermodynamique.Theta_Min_Av;

                            // Returns the temperature axes and matrices through the ref arguments,
                            // like the other three builders.
                            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_GHP_air_exterieur_air_recycle_Fr(aRT_Generateur_Thermodynamique.Name,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Donnee_PC,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Val_GUE_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Val_Pabs_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Val_GUE_Pivot,
                                                                                                                       Cstrt_Corr_COP,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Statut_Val_Paux_uext_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Val_Paux_uext_Pivot,
                                                                                                                       aRT_Generateur_Thermodynamique.Pabs,
                                                                                                                       aRT_Generateur_Thermodynamique.Performance,
                                                                                                                       aRT_Generateur_Thermodynamique.Paux_uext,
                                                                                                                       aRT_Generateur_Thermodynamique.Statut_COR,
                                                                                                                       ref result_Temp_Amont,
                                                                                                                       ref result_Temp_Aval,
                                                                                                                       ref result_Performance,
                                                                                                                       ref result_Pabs,
                                                                                                                       ref result_Paux,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Theta_Aval_Air_Exterieur_Air_Recycle_Fr,
                                                                                                                       (int)aRT_Generateur_Thermodynamique.Theta_Amont_Air_Exterieur_Air_Recycle_Fr);
                            // Cloned into the cooling generator before the counts are derived from
                            // it.
                            aGenTermoFR.Val_Temp_Amont = (double[])result_Temp_Amont.Clone();
                            aGenTermoFR.Val_Temp_Aval = (double[])result_Temp_Aval.Clone();
                            aGenTermoFR.Matrice_Performances = (double[,])result_Performance.Clone();
                            aGenTermoFR.Matrice_Puissance_Absorbee_Pleine_Charge = (double[,])result_Pabs.Clone();
                            aGenTermoFR.Matrice_Puissance_Auxi_Pleine_Charge = (double[,])result_Paux.Clone();
                            aGenTermoFR.Nb_Temp_Amont = aGenTermoFR.Val_Temp_Amont.Length;
                            aGenTermoFR.Nb_Temp_Aval = aGenTermoFR.Val_Temp_Aval.Length;
                            // Same [1,3] cell as the water cooling case, so the absorbed-power
                            // matrix needs at least 2 rows and 4 columns.
                            aGenTermoFR.Pabs_Nom = aGenTermoFR.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3];
                            aGenTermoFR.Pn_Gen = aGenTermoFR.Matrice_Puissance_Absorbee_Pleine_Charge[1, 3] * aGenTermoFR.Matrice_Performances[1, 3];
                            // Same declared/default rule for the internal auxiliary power; an
                            // unknown status throws a plain Exception.
                            if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Declaree)
                            {
                                aGenTermoFR.Paux_uint = aRT_Generateur_Thermodynamique.Paux_uint * 1000.0;
                            }
                            else if (aRT_Generateur_Thermodynamique.Statut_Paux_uint == RT_Valeur_Declaree_Defaut.Valeur_Defaut)
                            {
                                aGenTermoFR.Paux_uint = 0.06 * aGenTermoFR.Pabs_Nom;
                            }
                            else throw new Exception("La valeur prise par Statut_Val_Paux_uint est inconnue. Choisir entre 1 ou 2");
                            break;

                        // Unknown cooling system kinds are rejected with InputDataException.
                        default:
                            throw new InputDataException("Le type de générateur thermodynamique de refroidissement que vous souhaitez n'est pas disponible.", aRT_Generateur_Thermodynamique);
                    }

                    return aGenTermoFR;
                }
            }
            else throw new InputDataException("Les générateurs thermodynamiques ne peuvent être que mono-service chauffage, refroidissement ou ECS", aRT_Generateur_Thermodynamique, "Id_FouGen_Mod");
        }

        /// <summary>
        /// Crée un objet <see cref="COMETH_Data_Generateur"/> de type <see cref="COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible"/> 
        /// à partir d'un objet <see cref="RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible"/> dont on déduira également <see cref="COMETH_Data_Generateur"/>
        /// </summary>
        /// <param name="aT_Data_Generateur_Thermodynamique_Reversible">Un générateur thermodynamique réversible</param>
        private COMETH_Data_Generateur
            Create_Generateur_Thermodynamique_Moteur_Gaz_Reversible(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible aT_Data_Generateur_Thermodynamique_Reversible)
        {


            // Instanciation d'un nouvelle objet "réversible"
            var aGenTermor = new COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible();

            // -------------------- Récupération des infos retournées par la Méthode de COMETH pour le générateur Chauffage  --------------------

            aGenTermor.Generateur_Thermo_MG_Chauffage = (COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Chauffage)
                Create_Generateur_Thermodynamique_Moteur_Gaz(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Chauffage);


            // ------------------------ Récupération des infos retournées par la Méthode de COMETH pour le générateur Refroidissement  ------------------------

            aGenTermor.Generateur_Thermo_MG_Refroidissement = (COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_Refroidissement)
                Create_Generateur_Thermodynamique_Moteur_Gaz(aT_Data_Generateur_Thermodynamique_Reversible.Generateur_Thermo_MG_Refroidissement);

            // ------------------------ Création et remplissage de l'objet GMD data pour le Gen Thermo ------------------------------------
            aGenTermor.Id_type = aT_Data_Generateur_Thermodynamique_Reversible.Cat_Gen;
            // The reversible wrapper takes its downstream fluid from the heating sub-generator
            // only. Both sub-generators are built first by the mono-service method, and each cast
            // succeeds only when that sub-input's Id_FouGen_Mod matches the expected mode;
            // otherwise InvalidCastException is thrown.
            aGenTermor.Id_Fl_Aval = aGenTermor.Generateur_Thermo_MG_Chauffage.Id_Fl_Aval;
            // Sizing, index, name, heating and cooling priorities and group come from the
            // reversible input, not from either sub-generator.
            aGenTermor.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            aGenTermor.Index = aT_Data_Generateur_Thermodynamique_Reversible.Index;
            aGenTermor.Name = aT_Data_Generateur_Thermodynamique_Reversible.Name;
            aGenTermor.Idpriorite_Ch = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Ch;
            aGenTermor.Idpriorite_Fr = aT_Data_Generateur_Thermodynamique_Reversible.Idpriorite_Fr;
            aGenTermor.Id_Groupe = aT_Data_Generateur_Thermodynamique_Reversible.Id_Groupe;
            // The wrapper gets an undefined energy id and Pn_Gen 0.0; the real nominal powers stay
            // in the two sub-generators built above.
            aGenTermor.Id_En_Gen = E_Id_En_Gen.Const_E_Id_En_Gen_indefini;
            aGenTermor.Pn_Gen = 0.0;
            aGenTermor.Ret_Gnr = 0.6D;
            // Marks the wrapper as reversible so that it can be told apart from the mono-service
            // heating and cooling generators.
            aGenTermor.Id_Fou_Gen = RT_Types_Fonctionnements_Generateur.Reversible;

            //RDIM-7002
            aGenTermor.Val_Temp_Aval = new double[2] { aGenTermor.Generateur_Thermo_MG_Refroidissement.Val_Temp_Aval[0],
                                                       aGenTermor.Generateur_Thermo_MG_Chauffage.Val_Temp_Aval[aGenTermor.Generateur_Thermo_MG_Chauffage.Nb_Temp_Aval - 1] };
            // The wrapper's downstream axis holds just two values: the first cooling downstream
            // temperature and the last heating one. With cooling {7, 18} and heating {35, 45, 55}
            // it becomes {7, 55}, so the count is fixed at 2.
            aGenTermor.Nb_Temp_Aval = 2;

            //RDIM-7002
            aGenTermor.Generateur_Thermo_MG_Chauffage.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            // Rdim is copied to both sub-generators after they are built, so they carry the
            // wrapper's sizing value whatever they held before.
            aGenTermor.Generateur_Thermo_MG_Refroidissement.Rdim = aT_Data_Generateur_Thermodynamique_Reversible.Rdim;
            // The returned wrapper holds both sub-generators and its own summary fields.
            return aGenTermor;
        }

        #endregion

        #region Méthodes pour remplir la matrice(COMETH)
        /// <summary>
        /// Méthode pour remplir la matrice(COMETH) en fonction du fonctionnement
        /// </summary>
        private void InitializeMatriceCOMETHData_MG(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aRT_Generateur_Thermodynamique, COMETH_Data_Generateur_Thermodynamique_Moteur_Gaz_MonoPoste aCOMETH_Data_Generateur_Thermodynamique)
        {
            // Val_Temp_Amont and Val_Temp_Aval must already be set, because the matrix sizes come
            // from their lengths.
            int nombreTemperatureAmont = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Amont.Length;
            int nombreTemperatureAval = aCOMETH_Data_Generateur_Thermodynamique.Val_Temp_Aval.Length;
            // The mode name is used only in the performance-matrix error messages below.
            string FonctionnementNom = aCOMETH_Data_Generateur_Thermodynamique.Id_Fou_Gen.ToString();
            // Stores the axis counts so that they match the matrices allocated next.
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Amont = nombreTemperatureAmont;
            aCOMETH_Data_Generateur_Thermodynamique.Nb_Temp_Aval = nombreTemperatureAval;
            // New zero-filled matrices replace any existing ones: rows follow the downstream axis
            // and columns the upstream axis. They are sized here but not filled.
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Performances = new double[nombreTemperatureAval, nombreTemperatureAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Absorbee_Pleine_Charge = new double[nombreTemperatureAval, nombreTemperatureAmont];
            aCOMETH_Data_Generateur_Thermodynamique.Matrice_Puissance_Auxi_Pleine_Charge = new double[nombreTemperatureAval, nombreTemperatureAmont];
            // Dimensions are checked only when the input says the matrices are certified;
            // otherwise nothing is checked.
            if (aRT_Generateur_Thermodynamique.Statut_Donnee_PC == E_Existe_Valeur_Certifiee.Valeur_Certifiee)//Si les matrices ont été fournies par l'utilisateur
            {
                // Checks run in this order: performance, absorbed power, certification status,
                // auxiliary power; the first mismatch throws. With 4 downstream and 5 upstream
                // temperatures, each matrix must be 4 by 5.
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(0) != nombreTemperatureAval)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + 
                        "): la matrice des performances en " + FonctionnementNom + " doit avoir " + nombreTemperatureAval + " lignes pour cette machine. Cf. Méthode Section 10.21", 
                        aRT_Generateur_Thermodynamique, "Performance");
                }
                if (aRT_Generateur_Thermodynamique.Performance.GetLength(1) != nombreTemperatureAmont)
                {
                    throw new InputDataException("Générateur thermodynamique (nom:" + aRT_Generateur_Thermodynamique.Name + 
                        "): la matrice des performances en " + FonctionnementNom + " doit avoir " + nombreTemperatureAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21",
                        aRT_Generateur_Thermodynamique, "Performance");
                }
                // Absorbed-power mismatches are reported against the Pabs field.
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(0) != nombreTemperatureAval)
                {
                    throw new InputDataException("La matrice des puissances absorbées doit avoir " + nombreTemperatureAval + " lignes pour cette machine. Cf. Méthode Section 10.21",
                        aRT_Generateur_Thermodynamique, "Pabs");
                }
                if (aRT_Generateur_Thermodynamique.Pabs.GetLength(1) != nombreTemperatureAmont)
                {
                    throw new InputDataException("La matrice des puissances absorbées performances doit avoir " + nombreTemperatureAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21",
                        aRT_Generateur_Thermodynamique, "Pabs");
                }
                // The certification-status matrix must have the same shape, because the correction
                // helper walks it cell by cell over the performance values.
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(0) != nombreTemperatureAval)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nombreTemperatureAval + " lignes pour cette machine. Cf. Méthode Section 10.21",
                        aRT_Generateur_Thermodynamique, "COR");
                }
                if (aRT_Generateur_Thermodynamique.Statut_COR.GetLength(1) != nombreTemperatureAmont)
                {
                    throw new InputDataException("La matrice des indiateurs de certification doit avoir " + nombreTemperatureAmont + " colonnes pour cette machine. Cf. Méthode Section 10.21",
                        aRT_Generateur_Thermodynamique, "COR");
                }
                // External auxiliary-power mismatches are reported under the field name Paux_pc.
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(0) != nombreTemperatureAval)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nombreTemperatureAval + " lignes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Paux_pc");
                }
                if (aRT_Generateur_Thermodynamique.Paux_uext.GetLength(1) != nombreTemperatureAmont)
                {
                    throw new InputDataException("La matrice des puissances d'auxiliares doit avoir " + nombreTemperatureAmont + " colonnes pour cette machine. Cf. Méthode Section 6.22",
                        aRT_Generateur_Thermodynamique, "Paux_pc");
                }
            }
        }

        /// <summary>
        /// Méthode pour appliquer la correction sur la matrice(COMETH) selon la valeur choisie par l'utilisateur
        /// </summary>
        private void AppliqueCorrectionSiNonCertifie_MG(double[,] aCop, RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible aGenerateurThermo)
        {
            // Both loops are bounded by the status matrix, so aCop must have at least as many rows
            // and columns as Statut_COR or an IndexOutOfRangeException follows.
            for (int ligne = 0; ligne < aGenerateurThermo.Statut_COR.GetLength(0); ligne++)
            {
                for (int colonne = 0; colonne < aGenerateurThermo.Statut_COR.GetLength(1); colonne++)
                {
                    // Status 2 lowers the cell by 10% in place, so 3.0 becomes 2.7. Status 1
                    // leaves it as is. Any other status throws only when the value in that cell is
                    // nonzero.
                    if (aGenerateurThermo.Statut_COR[ligne, colonne] == 2.0)
                        aCop[ligne, colonne] = aCop[ligne, colonne] * 0.9;
                    else if (aGenerateurThermo.Statut_COR[ligne, colonne] != 1.0
                        && aCop[ligne, colonne] != 0)
                    {
                        // Reported against the COR field, with the input generator attached.
                        throw new InputDataException("Les valeur de cette matrices sont à choisir parmi 1 et 2", aGenerateurThermo, "COR");
                    }
                }
            }
        }
        #endregion
    }
}
