/*
 * Turns the RT input distributions into COMETH engine objects and finds extreme design
 * temperatures over the converted ones. It covers air-handling unit heating and cooling, group
 * heating, cooling and hot water, and intergroup heating. Each Convert method creates a new engine
 * object and copies ids, lengths and Id_Et. It takes the heating (_Ch) or cooling (_Fr) variant of
 * pump power and U values, and hands the regulation data to a Convert_Data_Gestion_Regulation_*
 * call with the whole RT distribution. When the sensitivity study targets that network, some loss
 * inputs are sent as 0. The Calcul_Theta methods read the regulation objects of engine-side
 * distributions, so they work on collections that conversion has already filled. Invalid flow or
 * hot-water temperature input raises InputDataException.
 */
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using COMETH;
namespace RT2012.Prepro_RT
{
    using COMETH.Data.Entree.Gen;
    using RT2012.Entree.Dis;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    // Régression de l'import Data COMETH après Merge des COMETH.Data.

    partial class Prepro_RT_Service
    {

        #region Distribution CTA Chaud
        /// <summary>
        /// Copies a heating distribution of an air-handling unit into the engine type. The _Ch
        /// fields of the source feed the engine fields that have no suffix. Pcirc_Vc is always
        /// fixed at 0.5 here, whatever the input.
        /// </summary>
        internal COMETH_Data_Distribution_CTA_Chaud Convert_Data_Dist_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            // Index, the two lengths and Id_Et are copied unchanged. Only pump power and the two U
            // values have heating-specific fields on the RT side.
            COMETH_Data_Distribution_CTA_Chaud lData_Gestion_Regulation_Distribution_CTA_Chaud = new COMETH_Data_Distribution_CTA_Chaud();
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Index = aData_Gestion_Regulation_Distribution_CTA.Index;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et;
            // An enum-to-enum cast converts by underlying integer value. The RT and engine type
            // enums must therefore keep the same numbering for each network type to keep its
            // meaning.
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Type_2nd = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            // The _Ch inputs are read here. The cooling converter reads the _Fr fields of its own
            // input type instead.
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Pcirc_Vc = 0.5;
            // The regulation object, which carries the design temperatures later read by
            // Calcul_Theta_Max_Distribution_CTA_Ch, comes from this call and not from the copied
            // fields.
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Gestion_Regulation_CTA_Chaud = Convert_Data_Gestion_Regulation_CTA_Chaud(aData_Gestion_Regulation_Distribution_CTA);
            return lData_Gestion_Regulation_Distribution_CTA_Chaud;
        }

        /// <summary>
        /// Returns the highest design temperature over all distributions. For each one, this is the
        /// greater of the supply temperature and (return temperature + emitter delta). For example,
        /// supply 70 with return 50 and delta 25 gives 75. The seed of -273 is what an empty
        /// collection returns.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_CTA_Ch(COMETH_Data_Distribution_CTA_Chaud_Collection aDist_CTA_Chaud_Collection)
        {
            int lCount = 0;
            double lReturn = 0;
            // The array is sized from Count and filled by foreach. lCount supplies the slot index
            // that foreach does not give.
            double[] lTheta_Chaud_All = new double[aDist_CTA_Chaud_Collection.Count];
            foreach (var lDist_Second_Dim_Ch in aDist_CTA_Chaud_Collection)
            {
                lTheta_Chaud_All[lCount] = Math.Max(
                    lDist_Second_Dim_Ch.IGestion_Regulation_CTA_Chaud.Theta_Dep_Dim,
                    lDist_Second_Dim_Ch.IGestion_Regulation_CTA_Chaud.Theta_Ret_Dim + lDist_Second_Dim_Ch.IGestion_Regulation_CTA_Chaud.Delta_Theta_Em_Dim);
                lCount++;
            }
            // Example: two distributions worth 75 and 60 give max(-273, 75) = 75, then max(75, 60)
            // = 75.
            lReturn = -273;
            for (int i = 0; i < lTheta_Chaud_All.Length; i++)
            {
                lReturn = Math.Max(lReturn, lTheta_Chaud_All[i]);
            }
            return lReturn;
        }
        #endregion

        #region Distribution CTA Froid
        /// <summary>
        /// Cooling counterpart of Convert_Data_Dist_CTA_Chaud. It copies the same shared fields,
        /// takes pump power and U values from the _Fr inputs, fixes Pcirc_Vc at 0.5 and builds the
        /// regulation through Convert_Data_Gestion_Regulation_CTA_Froid.
        /// </summary>
        internal COMETH_Data_Distribution_CTA_Froid Convert_Data_Dist_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            COMETH_Data_Distribution_CTA_Froid lData_Gestion_Regulation_Distribution_CTA_Froid = new COMETH_Data_Distribution_CTA_Froid();
            lData_Gestion_Regulation_Distribution_CTA_Froid.Index = aData_Gestion_Regulation_Distribution_CTA.Index;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Type_2nd = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Pcirc_Vc = 0.5;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Gestion_Regulation_CTA_Froid = Convert_Data_Gestion_Regulation_CTA_Froid(aData_Gestion_Regulation_Distribution_CTA);
            return lData_Gestion_Regulation_Distribution_CTA_Froid;
        }

        /// <summary>
        /// Returns the lowest design temperature over all distributions, taking for each one the
        /// smaller of supply and (return + delta). Seeding from element 0 means an empty collection
        /// throws IndexOutOfRangeException. The cold paths differ from the hot ones here.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_CTA_Fr(COMETH_Data_Distribution_CTA_Froid_Collection aDist_CTA_Froid_Collection)
        {
            int lCount = 0;
            double lReturn = 0;
            double[] lTheta_Fr_All = new double[aDist_CTA_Froid_Collection.Count];
            foreach (var lDist_Second_Dim_Fr in aDist_CTA_Froid_Collection)
            {
                // For cooling the smaller value is kept. Example: supply 7 with return 12 and
                // delta 3 gives min(7, 15) = 7.
                lTheta_Fr_All[lCount] = Math.Min(
                    lDist_Second_Dim_Fr.IGestion_Regulation_CTA_Froid.Theta_Dep_Dim,
                    lDist_Second_Dim_Fr.IGestion_Regulation_CTA_Froid.Theta_Ret_Dim + lDist_Second_Dim_Fr.IGestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim);
                lCount++;
            }
            lReturn = lTheta_Fr_All[0];
            // Example: per-distribution values 9, 7 and 8 give 9, then 7, then 7. The first pass
            // compares element 0 with itself and changes nothing.
            for (int i = 0; i < lTheta_Fr_All.Length; i++)
            {
                lReturn = Math.Min(lReturn, lTheta_Fr_All[i]);
            }
            return lReturn;
        }
        #endregion

        #region Distribution Secondaire Gen

        /// <summary>
        /// Builds a group heating network for the engine. It validates the flow first, then copies
        /// ids, lengths and pump power. It chooses the U values according to the sensitivity study
        /// and finishes with the heating regulation conversion.
        /// </summary>
        internal COMETH_Data_Distribution_Groupe_Chaud Convert_Data_Distribution_Groupe_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The user-defined type needs a positive nominal flow. The check is made before any
            // copying, so nothing is built for invalid input.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique && aData_Gestion_Regulation_Distribution.Qnom_Ch <= 0.0) //@@@ comparaison de nombres réels
            {
                throw new InputDataException("Réseau de distribution d'eau de chauffage du groupe: le débit nominal d'eau chaude Qnom_ch (m3/h) a été saisi nul ou négatif.");
            }
            // The object is only created once the flow check has passed.
            COMETH_Data_Distribution_Groupe_Chaud lData_Gestion_Regulation_Distribution = new COMETH_Data_Distribution_Groupe_Chaud();
            lData_Gestion_Regulation_Distribution.Index = aData_Gestion_Regulation_Distribution.Index;
            lData_Gestion_Regulation_Distribution.Name = aData_Gestion_Regulation_Distribution.Name;
            lData_Gestion_Regulation_Distribution.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            lData_Gestion_Regulation_Distribution.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            lData_Gestion_Regulation_Distribution.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            lData_Gestion_Regulation_Distribution.Type_2nd = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;
            // Pump power always comes from the input, even in the heating-network sensitivity
            // study.
            lData_Gestion_Regulation_Distribution.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Ch;

            //jurry
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
            {
                // In the Impact_Reseau_Distrib_Chauff study both U values are sent as 0. Lengths
                // and pump power keep their input values.
                lData_Gestion_Regulation_Distribution.Umoyen_Vc = 0;
                lData_Gestion_Regulation_Distribution.Umoyen_Hvc = 0;
            }
            else
            {
                lData_Gestion_Regulation_Distribution.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Ch;
                lData_Gestion_Regulation_Distribution.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Ch;
            }
            // Same fixed 0.5 as the air-handling unit converters. The input is not read for this
            // field.
            lData_Gestion_Regulation_Distribution.Pcirc_Vc = 0.5;
            // Convert_Data_Gestion_Regulation_Chaud is also what the intergroup heating converter
            // calls. Group and intergroup networks therefore get their regulation data the same
            // way.
            lData_Gestion_Regulation_Distribution.Gestion_Regulation_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);
            return lData_Gestion_Regulation_Distribution;
        }

        /// <summary>
        /// Same maximum as the air-handling unit version, and it returns -273 when the list is
        /// empty. Each entry is cast to COMETH_Data_Distribution_Groupe_Chaud, so an entry of any
        /// other implementation leads to a NullReferenceException.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Ch(List<NORBEMEX_Data_Distribution_Groupe_Chaud> aDist_Second_Chaud_Collection)
        {
            int lCount = 0;
            double lReturn = 0;
            // One slot per list entry. An empty list leaves the array empty and the result at the
            // seed.
            double[] lTheta_Chaud_All = new double[aDist_Second_Chaud_Collection.Count];
            foreach (var lDist_Second_Ch in aDist_Second_Chaud_Collection)
            {
                // Example: supply 55, return 40 and delta 20 give max(55, 60) = 60 for this entry.
                // The cast is repeated for each of the three reads.
                lTheta_Chaud_All[lCount] = Math.Max(
                    (lDist_Second_Ch as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Theta_Dep_Dim,
                    (lDist_Second_Ch as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Theta_Ret_Dim + (lDist_Second_Ch as COMETH_Data_Distribution_Groupe_Chaud).Gestion_Regulation_Chaud.Delta_Theta_Em_Dim);
                lCount++;
            }
            // Example: entries worth 60 and 80 give 80. An all-empty list stays at -273.
            lReturn = -273;
            for (int i = 0; i < lTheta_Chaud_All.Length; i++)
            {
                lReturn = Math.Max(lReturn, lTheta_Chaud_All[i]);
            }
            return lReturn;
        }

        /// <summary>
        /// Builds a group hot-water network for the engine. The zone usage decides the plug count
        /// and the default length. agr_em_e scales that default length, and the sensitivity study
        /// can zero both lengths.
        /// </summary>
        internal COMETH.COMETH_Data_Distribution_Groupe_ECS Convert_Data_Distribution_Groupe_ECS(
        RT_Data_Distribution_Groupe_ECS a_RT_Data_Dist_Second_ECS,
        RT_Usage aUsage,
        double agr_em_e,
        E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH.COMETH_Data_Distribution_Groupe_ECS lData_Dist_Second_Chaud = new COMETH.COMETH_Data_Distribution_Groupe_ECS();
            lData_Dist_Second_Chaud.Index = a_RT_Data_Dist_Second_ECS.Index;
            lData_Dist_Second_Chaud.Name = a_RT_Data_Dist_Second_ECS.Name;

            // The number of plugs depends only on the zone usage, through the typology created for
            // it.
            Typologie.Fabrique_Typologie lFabrique = new Typologie.Fabrique_Typologie();
            // The factory creates a typology object for the given usage. Only its plug count is
            // used afterwards.
            Typologie.Typologie_Base lZone_Typologie = lFabrique.Create(aUsage);
            lFabrique = null;
            // The plug count is not read from the RT distribution. Two networks in zones with the
            // same usage get the same value.
            lData_Dist_Second_Chaud.nb_bouc = lZone_Typologie.Get_Nb_Bouchon();
            lZone_Typologie = null;
            // When the length is left at its default, it is derived from agr_em_e. For
            // Enseignement or Bureau it is 6/80 of it, so 160 gives 12. For any other usage it is
            // 5%, so 160 gives 8.
            if (a_RT_Data_Dist_Second_ECS.delta_lvc == Entree.Dis.E_Valeur_Defaut_Distribution_Secondaire.Valeur_Par_Defaut)
            {
                // Only Ecole_Primaire and Bureaux use the 6/80 factor. Every other usage falls to
                // the default case.
                switch (aUsage)
                {
                    case RT_Usage.Ecole_Primaire:
                    case RT_Usage.Bureaux:
                        {
                            lData_Dist_Second_Chaud.l_vc_2nd_e = 6d * agr_em_e / 80d;
                            break;
                        }

                    default:
                        {
                            lData_Dist_Second_Chaud.l_vc_2nd_e = 0.05 * agr_em_e;
                            break;
                        }
                }
            }
            else
            {
                // Any setting other than Valeur_Par_Defaut takes the entered length as is, with no
                // scaling by agr_em_e.
                lData_Dist_Second_Chaud.l_vc_2nd_e = a_RT_Data_Dist_Second_ECS.l_vc_2nd_e;
            }
            // The fields below are copied whatever length source was chosen above.
            lData_Dist_Second_Chaud.Id_Et = a_RT_Data_Dist_Second_ECS.Id_Et;

            // The diameter is entered in mm and stored in m, so 20 becomes 0.02.
            lData_Dist_Second_Chaud.d_int_2nd_e = a_RT_Data_Dist_Second_ECS.d_int_2nd_e / 1000;//données en m
            // The out-of-volume length has no default derivation, unlike l_vc_2nd_e. It is always
            // taken from the input, apart from the sensitivity override below.
            lData_Dist_Second_Chaud.l_hvc_2nd_e = a_RT_Data_Dist_Second_ECS.l_hvc_2nd_e;
            lData_Dist_Second_Chaud.nb_dist_2nd_e = a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;
            // Id_Ballon is carried over unchanged. The same field on the RT side is what the
            // solar-loop offset code of this class matches against decentralised tank indexes.
            lData_Dist_Second_Chaud.Id_Ballon = a_RT_Data_Dist_Second_ECS.Id_Ballon;
            lData_Dist_Second_Chaud.theta_2nd_e = a_RT_Data_Dist_Second_ECS.theta_2nd_e;
            //jurry
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                // This runs after the length was chosen, so in the Impact_Reseau_ECS study it
                // overrides both a derived and an entered l_vc_2nd_e.
                lData_Dist_Second_Chaud.l_vc_2nd_e = 0;
                lData_Dist_Second_Chaud.l_hvc_2nd_e = 0;
            }

            // This check runs after the object is fully built, so a supply temperature below 40°C
            // discards it and throws.
            if (a_RT_Data_Dist_Second_ECS.theta_2nd_e < 40)
            {
                // The test is strict, so 40 passes and 39.9 throws. The thrown exception carries
                // the RT distribution.
                throw new InputDataException("Theta_2nd_e doit être supérieur à Theta_ec=40°C", a_RT_Data_Dist_Second_ECS);
            }
            return lData_Dist_Second_Chaud;
        }
        #endregion

        #region Distribution Secondaire Froid

        /// <summary>
        /// Cooling counterpart of the group heating converter. It checks Qnom_Fr, reads the _Fr
        /// pump power and U values, and zeroes the U values only in the Impact_Reseau_Distrib_Froid
        /// study.
        /// </summary>
        internal COMETH_Data_Distribution_Groupe_Froid Convert_Data_Distribution_Groupe_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique && aData_Gestion_Regulation_Distribution.Qnom_Fr <= 0d) //@@@ comparaison de nombres réels
            {
                throw new InputDataException("Réseau de distribution d'eau de refroidissement du groupe: le débit nominal d'eau froide Qnom_fr (m3/h) a été saisi nul ou négatif.");
            }
            COMETH_Data_Distribution_Groupe_Froid lData_Gestion_Regulation_Distribution = new COMETH_Data_Distribution_Groupe_Froid();
            lData_Gestion_Regulation_Distribution.Index = aData_Gestion_Regulation_Distribution.Index;
            lData_Gestion_Regulation_Distribution.Name = aData_Gestion_Regulation_Distribution.Name;
            lData_Gestion_Regulation_Distribution.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            lData_Gestion_Regulation_Distribution.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            lData_Gestion_Regulation_Distribution.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            lData_Gestion_Regulation_Distribution.Type_2nd = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;
            lData_Gestion_Regulation_Distribution.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Fr;
            //jurry
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
            {
                // As in the heating version, only the U values are zeroed. Lengths and pump power
                // keep their input values.
                lData_Gestion_Regulation_Distribution.Umoyen_Vc = 0;
                lData_Gestion_Regulation_Distribution.Umoyen_Hvc = 0;
            }
            else
            {
                lData_Gestion_Regulation_Distribution.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Fr;
                lData_Gestion_Regulation_Distribution.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Fr;
            }
            lData_Gestion_Regulation_Distribution.Pcirc_Vc = 0.5;
            // The cooling regulation, which holds the design temperatures read by
            // Calcul_Theta_Max_Distribution_Secondaire_Fr, comes from this call.
            lData_Gestion_Regulation_Distribution.Gestion_Regulation_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            lData_Gestion_Regulation_Distribution.Index = aData_Gestion_Regulation_Distribution.Index;
            return lData_Gestion_Regulation_Distribution;
        }

        /// <summary>
        /// An empty collection returns double.MaxValue, which the intergroup minimum then ignores.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Fr(COMETH_Data_Distribution_Groupe_Froid_Collection aDist_Second_Froid_Collection)
        {
            int lCount = 0;
            double lReturn = 0;
            // Filled the same way as the other Calcul methods, with lCount as the slot index.
            double[] lTheta_Fr_All = new double[aDist_Second_Froid_Collection.Count];
            foreach (var lDist_Second_Fr in aDist_Second_Froid_Collection)
            {
                lTheta_Fr_All[lCount] = Math.Min(
                    lDist_Second_Fr.IGestion_Regulation_Froid.Theta_Dep_Dim,
                    lDist_Second_Fr.IGestion_Regulation_Froid.Theta_Ret_Dim + lDist_Second_Fr.IGestion_Regulation_Froid.Delta_Theta_Em_Dim);
                lCount++;
            }
            // Example: values 12 and 9 give min(MaxValue, 12) = 12, then 9. Seeding with MaxValue
            // rather than element 0 lets an empty collection return without throwing.
            lReturn = double.MaxValue;
            for (int i = 0; i < lTheta_Fr_All.Length; i++)
            {
                lReturn = Math.Min(lReturn, lTheta_Fr_All[i]);
            }
            return lReturn;
        }

        #endregion

        #region Distribution Primaire Gen

        /// <summary>
        /// Builds an intergroup heating network for the engine. The primary type decides whether
        /// the lengths, pump power and U values are copied or forced to 0. Function, Pcirc_Vc,
        /// Id_Et and the regulation are set the same way for every type.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_Chaud Convert_Data_Distribution_Intergroupe_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_Chaud lData_Gestion_Regulation_Distribution = new COMETH_Data_Distribution_Intergroupe_Chaud();
            lData_Gestion_Regulation_Distribution.Index = aData_Gestion_Regulation_Distribution.Index;
            // A non-transparent primary is sent as user-defined and zeroes its lengths, pump power
            // and U values. The jury study setting is not used in this branch.
            if (aData_Gestion_Regulation_Distribution.Type_Prim == Extensions.Enums.RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
            {
                // The Sans_Perte primary type is sent as the hydraulic network type, with both
                // lengths, pump power and both U values at 0, whatever the input holds.
                lData_Gestion_Regulation_Distribution.Type_Prim = Extensions.Enums.RT_Type_2nd.Reseau_Distribution_Hydraulique;
                lData_Gestion_Regulation_Distribution.Lvc_Prim = 0;
                lData_Gestion_Regulation_Distribution.Lhvc_Prim = 0;
                lData_Gestion_Regulation_Distribution.Pcirc_Prim = 0;
                lData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim = 0;
                lData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim = 0;
            }
            else
            {
                // Every other primary type is cast by numeric value from RT_Type_Prim to
                // RT_Type_2nd, so the two enums must line up for these members.
                lData_Gestion_Regulation_Distribution.Type_Prim = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_Prim;
                lData_Gestion_Regulation_Distribution.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                lData_Gestion_Regulation_Distribution.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                lData_Gestion_Regulation_Distribution.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Ch;
                //jurry
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
                {
                    // In the Impact_Reseau_Distrib_Chauff study only the primary U values are
                    // zeroed. The primary lengths and pump power stay as entered.
                    lData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim = 0;
                    lData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    lData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Ch;
                    lData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Ch;
                }
            }

            // Fonction_Prim is always Primaire_Et_Second and Pcirc_Vc is always 0 for intergroup
            // heating, unlike the 0.5 used for group networks.
            lData_Gestion_Regulation_Distribution.Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            // Id_Et is assigned after the type branch, so both branches get it.
            lData_Gestion_Regulation_Distribution.Pcirc_Vc = 0.0;
            lData_Gestion_Regulation_Distribution.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            // Modification 13/11/2012 
            lData_Gestion_Regulation_Distribution.Ges_Reg_Primaire_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);
            // The returned object carries its regulation in Ges_Reg_Primaire_Chaud, not in the
            // Gestion_Regulation_Chaud field used by group networks.
            return lData_Gestion_Regulation_Distribution;
        }

        #endregion

    }
}
