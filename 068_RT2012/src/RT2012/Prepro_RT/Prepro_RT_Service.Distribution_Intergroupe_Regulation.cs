/*
 * Converts RT input records for intergroup, air-handling (CTA) and group distribution networks
 * into the COMETH data objects, in heating, cooling and hot-water variants, and reduces
 * collections of intergroup networks to a single temperature. Each converter reads one RT record
 * and, where a hydraulic secondary network needs it, first checks the nominal temperature
 * difference. It then copies fields across, casting between enums by numeric value, and puts fixed
 * values in fields that the chosen regulation mode does not use. Some sensitivity-study types
 * replace the input u coefficients with 0. The intergroup cooling converter builds its nested
 * regulation object through the intergroup overload of Convert_Data_Gestion_Regulation_Froid, and
 * the two Theta reductions walk the nested secondary collections through the secondary-level
 * calculations called on this service.
 */
using System;
using COMETH.Moteur;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Entree.Dis;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH_Objet
    {
        #region Data_Dist_Primaire Chaud

        /// <summary>
        /// Returns the largest of the per-network values: for each intergroup heating network it
        /// asks Calcul_Theta_Max_Distribution_Secondaire_Ch for a value computed over that
        /// network's secondary collection, stores the results, then takes the maximum. For example,
        /// three networks yielding 55, 70 and 62 give 70.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Primaire_Ch(COMETH_Data_Distribution_Intergroupe_Chaud_Collection aDistPrimaire_Chaud_Collection)
        {
            int idx = 0;
            double a_Theta_Max = 0;
            // The array has exactly one slot per collection element, and idx advances once per
            // foreach pass, so slot i holds the result for the i-th network in enumeration order.
            double[] a_Theta_Max_Beppe = new double[aDistPrimaire_Chaud_Collection.Count];
            // Each element is read as NORBEMEX_Data_Distribution_Intergroupe_Chaud. An element of
            // another runtime type makes the foreach cast throw InvalidCastException.
            foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud aDist_Pri in aDistPrimaire_Chaud_Collection)
            {
                // The secondary collection is reached through Ges_Reg_Primaire_Chaud, so that
                // nested object must be set on every element before this runs.
                a_Theta_Max_Beppe[idx] = this.Calcul_Theta_Max_Distribution_Secondaire_Ch(aDist_Pri.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection);
                idx = idx + 1;
            }
            // Seeding with element 0 means the collection must not be empty: with Count 0 the
            // array has no slot 0 and this line throws IndexOutOfRangeException.
            a_Theta_Max = a_Theta_Max_Beppe[0];
            // The loop starts at 0, so the seed is compared with itself once. That is harmless for
            // Math.Max, and the result stays the largest entry.
            for (int i = 0; i < a_Theta_Max_Beppe.Length; i++)
            {
                a_Theta_Max = Math.Max(a_Theta_Max, a_Theta_Max_Beppe[i]);
            }
            return a_Theta_Max;
        }

        #endregion

        #region Data_Distribution_Intergroupe_ECS

        /// <summary>
        /// Copies a hot-water intergroup record field by field into a new COMETH object. When the
        /// study type is Impact_Reseau_ECS, u_prim_e is forced to 0 whatever the input holds, for
        /// example an input of 0.4 becomes 0. Every other study type copies the input value. The
        /// enum fields are stored as their int values.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_ECS Convert_Data_Distribution_Intergroupe_ECS(RT_Data_Distribution_Intergroupe_ECS a_RT_Data_Dist_Primaire_ECS, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            return new COMETH_Data_Distribution_Intergroupe_ECS {
                Index = a_RT_Data_Dist_Primaire_ECS.Index,
                l_vc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_bcl_e,
                l_hvc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_bcl_e,
                l_vc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_trac_e,
                l_hvc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_trac_e,
                u_prim_e = (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS) ? 0 : a_RT_Data_Dist_Primaire_ECS.u_prim_e,
                Id_Et = a_RT_Data_Dist_Primaire_ECS.Id_Et,
                is_rechauf_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.Is_Rechauf_Bcl_e,
                type_reseau_primaire_e = (int)a_RT_Data_Dist_Primaire_ECS.Type_Reseau_Intergroupe_ECS,
                type_gest_circ_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.type_gest_circ_e,
                p_circ_prim_e = a_RT_Data_Dist_Primaire_ECS.p_circ_prim_e
            };
        }

        #endregion

        #region Data_Distribution_Primaire_Froid

        /// <summary>
        /// Builds the COMETH intergroup cooling object from an RT record. A fictitious primary
        /// network has its lengths, circulator power and both mean u values set to 0. Otherwise
        /// these values are copied, except that an Impact_Reseau_Distrib_Froid study zeroes the two
        /// u values. The fields set after the if/else are filled the same way for every record.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_Froid Convert_Data_Distribution_Intergroupe_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_Froid lData_Gestion_Regulation_Distribution_Froid = new COMETH_Data_Distribution_Intergroupe_Froid();
            lData_Gestion_Regulation_Distribution_Froid.Index                 = aData_Gestion_Regulation_Distribution.Index;
            // This test comes before the study-type test, so a fictitious network gets zeros
            // whatever the sensitivity study is.
            if (aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Reseau_Distribution_Fictif)
            {
                lData_Gestion_Regulation_Distribution_Froid.Type_Prim          = RT_Type_2nd.Reseau_Distribution_Fictif;
                lData_Gestion_Regulation_Distribution_Froid.Lvc_Prim           = 0;
                lData_Gestion_Regulation_Distribution_Froid.Lhvc_Prim          = 0;
                lData_Gestion_Regulation_Distribution_Froid.Pcirc_Prim         = 0;
                lData_Gestion_Regulation_Distribution_Froid.Umoyen_Vc_Prim     = 0;
                lData_Gestion_Regulation_Distribution_Froid.Umoyen_Hvc_Prim    = 0;
            }
            else
            {
                // The cast converts by the enum's numeric value, not by member name. The
                // RT_Type_Prim and RT_Type_2nd values must therefore line up for the result to
                // mean the same network type.
                lData_Gestion_Regulation_Distribution_Froid.Type_Prim          = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_Prim;
                lData_Gestion_Regulation_Distribution_Froid.Lvc_Prim           = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                lData_Gestion_Regulation_Distribution_Froid.Lhvc_Prim          = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                // The source field for the circulator power is Pcirc_Prim_Fr, copied into
                // Pcirc_Prim.
                lData_Gestion_Regulation_Distribution_Froid.Pcirc_Prim         = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Fr;
                // Only the two mean u values depend on the study type. Lvc_Prim, Lhvc_Prim and
                // Pcirc_Prim above are copied either way.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
                {
                    lData_Gestion_Regulation_Distribution_Froid.Umoyen_Vc_Prim     = 0.0;
                    lData_Gestion_Regulation_Distribution_Froid.Umoyen_Hvc_Prim    = 0.0;
                }
                else
                {
                    lData_Gestion_Regulation_Distribution_Froid.Umoyen_Vc_Prim     = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Fr;
                    lData_Gestion_Regulation_Distribution_Froid.Umoyen_Hvc_Prim    = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Fr;
                }
            }
            // Fonction_Prim and Pcirc_Vc are set to the same constants for every record,
            // fictitious or not.
            lData_Gestion_Regulation_Distribution_Froid.Fonction_Prim              = E_Fonction_Prim.Reseau_Intergroupe_Froid;
            lData_Gestion_Regulation_Distribution_Froid.Pcirc_Vc                   = 0.0;
            // The argument's static type is RT_Data_Distribution_Intergroupe_Froid, so this call
            // binds to the intergroup overload further down, not to the group overload taking
            // RT_Data_Distribution_Groupe_Froid.
            lData_Gestion_Regulation_Distribution_Froid.Ges_Reg_Primaire_Froid     = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            lData_Gestion_Regulation_Distribution_Froid.Id_Et                      = aData_Gestion_Regulation_Distribution.Id_Et;

            return lData_Gestion_Regulation_Distribution_Froid;
        }

        /// <summary>
        /// Walks the intergroup cooling networks like the heating version above, calling
        /// Calcul_Theta_Max_Distribution_Secondaire_Fr on each network's secondary collection. It
        /// reduces with Math.Min, so it returns the smallest value: networks yielding 7, 12 and 9
        /// give 7.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Primaire_Fr(COMETH_Data_Distribution_Intergroupe_Froid_Collection aDistPrimaire_Froid_Collection)
        {
            int idx = 0;
            double a_Theta_Max = 0;
            double[] a_Theta_Max_Beppe = new double[aDistPrimaire_Froid_Collection.Count];
            foreach (COMETH_Data_Distribution_Intergroupe_Froid aDist_Pri in aDistPrimaire_Froid_Collection)
            {
                // Ges_Reg_Primaire_Froid must be set on each element.
                // Convert_Data_Distribution_Intergroupe_Froid sets it through
                // Convert_Data_Gestion_Regulation_Froid.
                a_Theta_Max_Beppe[idx] = this.Calcul_Theta_Max_Distribution_Secondaire_Fr(aDist_Pri.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection);
                idx = idx + 1;
            }
            // As in the heating version, an empty collection makes this read of slot 0 throw
            // IndexOutOfRangeException.
            a_Theta_Max = a_Theta_Max_Beppe[0];
            for (int i = 0; i < a_Theta_Max_Beppe.Length; i++)
            {
                a_Theta_Max = Math.Min(a_Theta_Max, a_Theta_Max_Beppe[i]);
            }
            return a_Theta_Max;
        }

        #endregion

        #region Data_Gestion_Regulation_CTA

        /// <summary>
        /// Validates and converts an air-handling heating record. Only a hydraulic secondary
        /// network needs a nonzero nominal temperature difference; other network types pass with 0.
        /// The check runs before the output object is created, so a failure returns nothing partly
        /// built.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_CTA_Chaud Convert_Data_Gestion_Regulation_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            if (   (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch == 0)
                && (aData_Gestion_Regulation_Distribution_CTA.Type_2nd            == E_Type_2nd.Reseau_Distribution_Hydraulique))
            {
                // InputDataException receives the offending record and the name
                // "Delta_Theta_Em_Dim", while the field tested is Delta_Theta_Em_Dim_Ch.
                throw new InputDataException("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }

            COMETH_Data_Gestion_Regulation_CTA_Chaud lData_Gestion_Regulation_Distribution_CTA_Chaud = new COMETH_Data_Gestion_Regulation_CTA_Chaud();

            // These enum conversions are numeric-value casts, so each RT enum must share values
            // with its E_ counterpart in the input.
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Type_2nd              = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Gest_2nd_Ch           = (RT2012.Extensions.Enums.RT_Gest_2nd_Ch)aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Gest_Circ_2nd         = (RT2012.Extensions.Enums.RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Mode_Reg_Debit        = (RT2012.Extensions.Enums.RT_Mode_Reg_Debit_CTA)aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Ch;
            // The test reads the already converted Gest_2nd_Ch, so it depends on the cast above.
            // Constant-return-temperature regulation keeps the return design temperature and sets
            // the departure one to 0. Every other mode keeps the departure temperature and sets
            // the return one to 0.
            if (lData_Gestion_Regulation_Distribution_CTA_Chaud.Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Retour_Constante)
            {
                lData_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Ret_Dim     = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Ch;
                lData_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Dep_Dim     = 0;
            }
            else
            {
                lData_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Ret_Dim     = 0;
                lData_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Dep_Dim     = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Ch;
            }
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Delta_Theta_Em_Dim    = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Qnom                  = aData_Gestion_Regulation_Distribution_CTA.Qnom_Ch;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Q2nd_Resid            = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // These two values are fixed at 20 and 15 for every record and are not read from the
            // input.
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Dep_2nd_Ch_Min  = 20;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Ext_Reg_Sup     = 15;
            // The three flags are stored as the int values of their input enums.
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Is_Antigel            = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Antigel;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Is_ChaudHR            = (int)aData_Gestion_Regulation_Distribution_CTA.Is_ChaudHR;
            lData_Gestion_Regulation_Distribution_CTA_Chaud.Is_Prechaud           = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Prechaud;

            return lData_Gestion_Regulation_Distribution_CTA_Chaud;
        }

        /// <summary>
        /// Cooling counterpart of the CTA heating converter. Its zero check likewise applies only
        /// to hydraulic networks, and a positive Delta_Theta_Em_Dim_Fr passes here. The unused
        /// design temperature is set to 100 rather than 0.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_CTA_Froid Convert_Data_Gestion_Regulation_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            if (   (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr == 0)
                && (aData_Gestion_Regulation_Distribution_CTA.Type_2nd  == E_Type_2nd.Reseau_Distribution_Hydraulique))
            {
                throw new InputDataException("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }

            COMETH_Data_Gestion_Regulation_CTA_Froid lData_Gestion_Regulation_Distribution_CTA_Froid = new COMETH_Data_Gestion_Regulation_CTA_Froid();

            lData_Gestion_Regulation_Distribution_CTA_Froid.Type_2nd              = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Gest_2nd_Fr           = (RT2012.Extensions.Enums.RT_Gest_2nd_Fr)aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Gest_Circ_2nd         = (RT2012.Extensions.Enums.RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Mode_Reg_Debit        = (RT2012.Extensions.Enums.RT_Mode_Reg_Debit_CTA)aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Fr;
            // With constant-return regulation, Theta_Dep_Dim gets 100. Otherwise Theta_Ret_Dim
            // gets 100 and the departure design temperature is copied from the input.
            if (lData_Gestion_Regulation_Distribution_CTA_Froid.Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Retour_Constante)
            {
                lData_Gestion_Regulation_Distribution_CTA_Froid.Theta_Ret_Dim     = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Fr;
                lData_Gestion_Regulation_Distribution_CTA_Froid.Theta_Dep_Dim     = 100;
            }
            else
            {
                lData_Gestion_Regulation_Distribution_CTA_Froid.Theta_Ret_Dim     = 100;
                lData_Gestion_Regulation_Distribution_CTA_Froid.Theta_Dep_Dim     = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Fr;
            }
            lData_Gestion_Regulation_Distribution_CTA_Froid.Delta_Theta_Em_Dim    = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Qnom                  = aData_Gestion_Regulation_Distribution_CTA.Qnom_Fr;
            lData_Gestion_Regulation_Distribution_CTA_Froid.Q2nd_Resid            = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // This cooling CTA object carries the input Index. The heating CTA converter does not
            // set one.
            lData_Gestion_Regulation_Distribution_CTA_Froid.Index                 = aData_Gestion_Regulation_Distribution_CTA.Index;

            return lData_Gestion_Regulation_Distribution_CTA_Froid;
        }

        #endregion

        #region Data_Gestion_Regulation_Distribution_Groupe

        /// <summary>
        /// Converts a group-level heating record, using the same zero check and the same
        /// departure/return branching as the CTA heating converter. It also fixes
        /// Theta_Dep_2nd_Ch_Min at 20 and Theta_Ext_Reg_Sup at 15, but copies no antifreeze or
        /// preheating flags.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Groupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            if (   (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch == 0)
                && (aData_Gestion_Regulation_Distribution.Type_2nd              == E_Type_2nd.Reseau_Distribution_Hydraulique))
            {
                throw new InputDataException("La différence nominale de température dans le réseau de distribution secondaire entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Ch");
            }

            COMETH_Data_Gestion_Regulation_Groupe_Chaud lData_Gestion_Regulation_Distribution_Chaud = new COMETH_Data_Gestion_Regulation_Groupe_Chaud();

            lData_Gestion_Regulation_Distribution_Chaud.Type_2nd              = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;
            lData_Gestion_Regulation_Distribution_Chaud.Gest_2nd_Ch           = (RT2012.Extensions.Enums.RT_Gest_2nd_Ch)aData_Gestion_Regulation_Distribution.Gest_2nd_Ch;
            lData_Gestion_Regulation_Distribution_Chaud.Gest_Circ_2nd         = (RT2012.Extensions.Enums.RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Ch;
            // Mode_Reg_Debit_Ch is assigned without a cast, unlike the CTA converters.
            lData_Gestion_Regulation_Distribution_Chaud.Mode_Reg_Debit        = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Ch;
            if (lData_Gestion_Regulation_Distribution_Chaud.Gest_2nd_Ch == RT_Gest_2nd_Ch.Temperature_Retour_Constante)
            {
                lData_Gestion_Regulation_Distribution_Chaud.Theta_Ret_Dim     = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Ch;
                lData_Gestion_Regulation_Distribution_Chaud.Theta_Dep_Dim     = 0;
            }
            else
            {
                lData_Gestion_Regulation_Distribution_Chaud.Theta_Ret_Dim     = 0;
                lData_Gestion_Regulation_Distribution_Chaud.Theta_Dep_Dim     = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Ch;
            }
            lData_Gestion_Regulation_Distribution_Chaud.Delta_Theta_Em_Dim    = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch;
            lData_Gestion_Regulation_Distribution_Chaud.Qnom                  = aData_Gestion_Regulation_Distribution.Qnom_Ch;
            lData_Gestion_Regulation_Distribution_Chaud.Q2nd_Resid            = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            lData_Gestion_Regulation_Distribution_Chaud.Theta_Dep_2nd_Ch_Min  = 20;
            lData_Gestion_Regulation_Distribution_Chaud.Theta_Ext_Reg_Sup     = 15;

            return lData_Gestion_Regulation_Distribution_Chaud;
        }

        /// <summary>
        /// Converts a group-level cooling record. For a hydraulic network Delta_Theta_Em_Dim_Fr
        /// must be strictly negative: -5 passes, 0 throws at the first check and 3 at the second.
        /// Non-hydraulic types are not checked at all.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Groupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution)
        {
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr == 0)
                {
                    throw new InputDataException("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être nul", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                }
                // This sign check runs only after the zero check has passed, so each invalid value
                // raises exactly one of the two exceptions.
                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr > 0)
                {
                    throw new InputDataException("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être positif", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                }
            }

            COMETH_Data_Gestion_Regulation_Groupe_Froid lData_Gestion_Regulation_Distribution_Froid = new COMETH_Data_Gestion_Regulation_Groupe_Froid();

            lData_Gestion_Regulation_Distribution_Froid.Type_2nd              = (RT2012.Extensions.Enums.RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;
            lData_Gestion_Regulation_Distribution_Froid.Gest_2nd_Fr           = (RT2012.Extensions.Enums.RT_Gest_2nd_Fr)aData_Gestion_Regulation_Distribution.Gest_2nd_Fr;
            lData_Gestion_Regulation_Distribution_Froid.Gest_Circ_2nd         = (RT2012.Extensions.Enums.RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Fr;
            lData_Gestion_Regulation_Distribution_Froid.Mode_Reg_Debit        = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Fr;
            // Same branching as the CTA cooling converter: the design temperature not used by the
            // chosen mode is filled with 100.
            if (lData_Gestion_Regulation_Distribution_Froid.Gest_2nd_Fr == RT_Gest_2nd_Fr.Temperature_Retour_Constante)
            {
                lData_Gestion_Regulation_Distribution_Froid.Theta_Ret_Dim     = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Fr;
                lData_Gestion_Regulation_Distribution_Froid.Theta_Dep_Dim     = 100;
            }
            else
            {
                lData_Gestion_Regulation_Distribution_Froid.Theta_Ret_Dim     = 100;
                lData_Gestion_Regulation_Distribution_Froid.Theta_Dep_Dim     = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Fr;
            }
            lData_Gestion_Regulation_Distribution_Froid.Delta_Theta_Em_Dim    = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr;
            lData_Gestion_Regulation_Distribution_Froid.Qnom                  = aData_Gestion_Regulation_Distribution.Qnom_Fr;
            lData_Gestion_Regulation_Distribution_Froid.Q2nd_Resid            = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            lData_Gestion_Regulation_Distribution_Froid.Index                 = aData_Gestion_Regulation_Distribution.Index;

            return lData_Gestion_Regulation_Distribution_Froid;
        }

        #endregion

        #region Data_Gestion_Regulation_Distribution_Intergroupe

        /// <summary>
        /// Builds the heating intergroup regulation object. The three primary types fold into two:
        /// both hydraulic variants, with or without losses, become Reseau_Distribution_Hydraulique.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Intergroupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            COMETH_Data_Gestion_Regulation_Intergroupe_Chaud lData_Gestion_Regulation_Distribution_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();
            // A Type_Prim value that none of the three cases lists leaves Type_Prim on the new
            // object unassigned by this method.
            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                case RT_Type_Prim.Reseau_Distribution_Fictif:
                    lData_Gestion_Regulation_Distribution_Chaud.Type_Prim         = RT_Type_2nd.Reseau_Distribution_Fictif;
                    break;
                case RT_Type_Prim.Reseau_Distribution_Hydraulique:
                case RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte:
                    lData_Gestion_Regulation_Distribution_Chaud.Type_Prim         = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    break;
            }
            lData_Gestion_Regulation_Distribution_Chaud.Fonction_Prim             = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            // Gest_Circ_Prim_Ch is cast by numeric value into the secondary circulation enum type
            // RT_Gest_Circ_2nd.
            lData_Gestion_Regulation_Distribution_Chaud.Gest_Circ_Prim            = (RT2012.Extensions.Enums.RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Ch;
            lData_Gestion_Regulation_Distribution_Chaud.Index                     = aData_Gestion_Regulation_Distribution.Index;

            return lData_Gestion_Regulation_Distribution_Chaud;
        }

        /// <summary>
        /// Cooling counterpart of the method above, with the same three-to-two mapping of
        /// Type_Prim. It is the overload that Convert_Data_Distribution_Intergroupe_Froid calls to
        /// fill Ges_Reg_Primaire_Froid.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Intergroupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution)
        {
            COMETH_Data_Gestion_Regulation_Intergroupe_Froid lData_Gestion_Regulation_Distribution_Froid = new COMETH_Data_Gestion_Regulation_Intergroupe_Froid();
            // As in the heating version, any other Type_Prim value falls through the switch
            // without setting Type_Prim.
            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                case RT_Type_Prim.Reseau_Distribution_Fictif:
                    lData_Gestion_Regulation_Distribution_Froid.Type_Prim         = RT_Type_2nd.Reseau_Distribution_Fictif;
                    break;
                case RT_Type_Prim.Reseau_Distribution_Hydraulique:
                case RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte:
                    lData_Gestion_Regulation_Distribution_Froid.Type_Prim         = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    break;
            }
            lData_Gestion_Regulation_Distribution_Froid.Fonction_Prim             = E_Fonction_Prim.Reseau_Intergroupe_Froid;
            // Gest_Circ_Prim_Fr is cast by numeric value into RT_Gest_Circ_2nd. This method sets
            // no Index on the object it returns.
            lData_Gestion_Regulation_Distribution_Froid.Gest_Circ_Prim            = (RT2012.Extensions.Enums.RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Fr;

            return lData_Gestion_Regulation_Distribution_Froid;
        }

        #endregion
    }
}
