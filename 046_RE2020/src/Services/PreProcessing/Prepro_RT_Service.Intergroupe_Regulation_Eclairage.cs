/*
 * Converts input-side distribution, regulation and lighting records (RT_ types) into calculation
 * objects (COMETH_ types), and combines per-network temperature results over intergroup networks.
 * The intergroup heat and cold converters build the network object, then call the matching
 * Convert_Data_Gestion_Regulation_* overload to attach a regulation object. The Calcul_Theta_*
 * methods later reach each network's secondary collection through that attached object. Several
 * converters read the sensitivity-study type to zero U values or shift lighting power, and invalid
 * inputs stop conversion with InputDataException. The lighting converter forces values on a
 * temporary RT_Data_Eclairage built from the input, then copies the results out.
 */
using System;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Services.Typologie;

namespace RE2020.Services.PreProcessing
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        #region Distribution

        /// <summary>
        /// Builds one heat intergroup network from its input record. It copies Index and Id_Et,
        /// picks the network data according to Type_Prim and the sensitivity type, and attaches a
        /// regulation object converted from the same input record.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_Chaud Convert_Data_Distribution_Intergroupe_Chaud
            (RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            COMETH_Data_Distribution_Intergroupe_Chaud lRT_Data_Dist_Primaire_Chaud = new COMETH_Data_Distribution_Intergroupe_Chaud();

            /* Données de la Regulation*/
            lRT_Data_Dist_Primaire_Chaud.Index = aData_Gestion_Regulation_Distribution.Index;

            // A lossless hydraulic network is passed on as a plain hydraulic network. Its two
            // lengths, its circulator power and both mean U values are all set to 0, so only its
            // type carries through.
            if(aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte )
            {
                lRT_Data_Dist_Primaire_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                lRT_Data_Dist_Primaire_Chaud.Lvc_Prim = 0;
                lRT_Data_Dist_Primaire_Chaud.Lhvc_Prim = 0;
                lRT_Data_Dist_Primaire_Chaud.Pcirc_Prim = 0;
                lRT_Data_Dist_Primaire_Chaud.Umoyen_Vc_Prim = 0;
                lRT_Data_Dist_Primaire_Chaud.Umoyen_Hvc_Prim = 0;
            } else
            {
                // The enum cast keeps the underlying integer value, so each Type_Prim value that
                // reaches this branch becomes the RT_Type_2nd member with the same number.
                lRT_Data_Dist_Primaire_Chaud.Type_Prim = (RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_Prim
;
                lRT_Data_Dist_Primaire_Chaud.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                lRT_Data_Dist_Primaire_Chaud.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                // The heating field Pcirc_Prim_Ch is read here. The cold converter reads
                // Pcirc_Prim_Fr from its own input instead.
                lRT_Data_Dist_Primaire_Chaud.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Ch;

                // For the heating-network impact study only the U values are cleared; lengths and
                // circulator power are kept. For example, Lvc_Prim 40 stays 40 while
                // Umoyen_Vc_Prim becomes 0.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
                {
                    lRT_Data_Dist_Primaire_Chaud.Umoyen_Vc_Prim = 0;
                    lRT_Data_Dist_Primaire_Chaud.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    lRT_Data_Dist_Primaire_Chaud.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Ch;
                    lRT_Data_Dist_Primaire_Chaud.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Ch;
                }
            }

            #region données temporaires du GROUPE
            // These two values are fixed whatever the input holds. Every network built here gets
            // Pcirc_Vc 0 and the heat intergroup function.
            lRT_Data_Dist_Primaire_Chaud.Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            lRT_Data_Dist_Primaire_Chaud.Pcirc_Vc = 0;
            #endregion

            /* Données ETAGE*/
            lRT_Data_Dist_Primaire_Chaud.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            // The argument's type is RT_Data_Distribution_Intergroupe_Chaud, so overload
            // resolution picks the intergroup overload further down, not the group overload. Its
            // Dist_Second_Chaud_Collection is what Calcul_Theta_Max_Distribution_Primaire_Ch later
            // walks.
            lRT_Data_Dist_Primaire_Chaud.Ges_Reg_Primaire_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);

            return lRT_Data_Dist_Primaire_Chaud;
        }

        /// <summary>
        /// Returns the largest of the per-network results. Each result comes from
        /// Calcul_Theta_Max_Distribution_Secondaire_Ch applied to that network's secondary
        /// collection. For example, results 55, 70 and 60 give 70.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Primaire_Ch(COMETH_Data_Distribution_Intergroupe_Chaud_Collection aDistPrimaire_Chaud_Collection)
        {
            int lIndex_Temp = 0;
            double lTheta_Max_Res = 0;
            // The array has one slot per element and is filled in enumeration order.
            double[] lListe_Theta_Max = new double[aDistPrimaire_Chaud_Collection.Count];

            //Groupe
            foreach (var dist_inter in aDistPrimaire_Chaud_Collection)
            {

                // Ges_Reg_Primaire_Chaud is dereferenced without a check. Every element therefore
                // needs its regulation object attached, as the converter above does.
                lListe_Theta_Max[lIndex_Temp] = Calcul_Theta_Max_Distribution_Secondaire_Ch(dist_inter.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection);
                lIndex_Temp++;
            }

            //On réinitialise à 0 les vars temporaires
            lIndex_Temp = 0;
            // The running maximum is seeded with the first entry. An empty collection makes this
            // index throw IndexOutOfRangeException instead of returning a value.
            lTheta_Max_Res = lListe_Theta_Max[0];
            //on cherche le Max
            for (int i = 0; i < lListe_Theta_Max.Length; i++)
            {
                lTheta_Max_Res = Math.Max(lTheta_Max_Res, lListe_Theta_Max[i]);
            }
            return lTheta_Max_Res;
        }

        /// <summary>
        /// Copies a domestic hot water intergroup network field by field. Only u_prim_e depends on
        /// the sensitivity type: it is 0 for Impact_Reseau_ECS, while the loop and trace lengths
        /// keep their input values.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_ECS Convert_Data_Distribution_Intergroupe_ECS
            (RT_Data_Distribution_Intergroupe_ECS a_RT_Data_Dist_Primaire_ECS,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            COMETH_Data_Distribution_Intergroupe_ECS lCOMETH_Data_Dist_Primaire_ECS = new COMETH_Data_Distribution_Intergroupe_ECS();
            //Donnees GROUPE

            /* Données de la Regulation*/
            lCOMETH_Data_Dist_Primaire_ECS.Index = a_RT_Data_Dist_Primaire_ECS.Index;
            // The loop and trace lengths for the two zone kinds are copied unchanged in every
            // study type.
            lCOMETH_Data_Dist_Primaire_ECS.l_vc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_bcl_e;
            lCOMETH_Data_Dist_Primaire_ECS.l_hvc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_bcl_e;
            lCOMETH_Data_Dist_Primaire_ECS.l_vc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_trac_e;
            lCOMETH_Data_Dist_Primaire_ECS.l_hvc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_trac_e;
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                lCOMETH_Data_Dist_Primaire_ECS.u_prim_e = 0;
            }
            else
            {
                lCOMETH_Data_Dist_Primaire_ECS.u_prim_e = a_RT_Data_Dist_Primaire_ECS.u_prim_e;
            }
            

            /* Données ETAGE*/
            lCOMETH_Data_Dist_Primaire_ECS.Id_Et = a_RT_Data_Dist_Primaire_ECS.Id_Et;
            // Enum-typed inputs are stored on the output as their underlying int values, so the
            // output fields hold numbers rather than enum members.
            lCOMETH_Data_Dist_Primaire_ECS.is_rechauf_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.Is_Rechauf_Bcl_e;
            lCOMETH_Data_Dist_Primaire_ECS.type_reseau_primaire_e = (int)a_RT_Data_Dist_Primaire_ECS.Type_Reseau_Intergroupe_ECS;
            lCOMETH_Data_Dist_Primaire_ECS.type_gest_circ_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.type_gest_circ_e;
            lCOMETH_Data_Dist_Primaire_ECS.p_circ_prim_e = a_RT_Data_Dist_Primaire_ECS.p_circ_prim_e;

            return lCOMETH_Data_Dist_Primaire_ECS;
        }

        /// <summary>
        /// Copies a grey-water evacuation intergroup network: its evacuation and downstream lengths
        /// and its nominal lifting power. It then converts the exchanger that the network must
        /// contain.
        /// </summary>
        internal COMETH_Data_Distribution_Evacuation_EG_Intergroupe Convert_Data(RT_Data_Distribution_Evacuation_EG_Intergroupe aRT_DistEvacEG)
        {
            COMETH_Data_Distribution_Evacuation_EG_Intergroupe lCOMETH_DistEvacEG = new COMETH_Data_Distribution_Evacuation_EG_Intergroupe()
            {
                Index = aRT_DistEvacEG.Index,
                L_evac_vc = aRT_DistEvacEG.L_evac_vc,
                L_evac_vnc = aRT_DistEvacEG.L_evac_vnc,
                L_aval_vc = aRT_DistEvacEG.L_aval_vc,
                L_aval_vnc = aRT_DistEvacEG.L_aval_vnc,
                P_relevage_nominale = aRT_DistEvacEG.P_relevage_nominale,
            };

            // The check runs after the object initializer, so a missing exchanger throws
            // InputDataException and the partly filled object is dropped.
            if (aRT_DistEvacEG.Echangeur == null)
            {
                throw new InputDataException("Une distribution intergroupe d'évacuation des eaux grises ne contient pas d'échangeur");
            }
            // The nested exchanger goes through the Convert_Data overload chosen at compile time
            // from the Echangeur property's type.
            lCOMETH_DistEvacEG.Echangeur = Convert_Data(aRT_DistEvacEG.Echangeur);

            return lCOMETH_DistEvacEG;
        }

        /// <summary>
        /// Builds one cold intergroup network the same way as the heat converter, using the cold
        /// fields (Pcirc_Prim_Fr, Umoyen_*_Prim_Fr) and the Impact_Reseau_Distrib_Froid study type.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_Froid Convert_Data_Distribution_Intergroupe_Froid
            (RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            )
        {
            COMETH_Data_Distribution_Intergroupe_Froid lRT_Data_Dist_Primaire_Froid = new COMETH_Data_Distribution_Intergroupe_Froid();

            /* Données de la Regulation*/
            lRT_Data_Dist_Primaire_Froid.Index = aData_Gestion_Regulation_Distribution.Index;

            // This is the same lossless shortcut as for heat: the type becomes Hydraulique, and
            // every length, power and U value is 0.
            if (aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte)
            {
                lRT_Data_Dist_Primaire_Froid.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                lRT_Data_Dist_Primaire_Froid.Lvc_Prim = 0;
                lRT_Data_Dist_Primaire_Froid.Lhvc_Prim = 0;
                lRT_Data_Dist_Primaire_Froid.Pcirc_Prim = 0;
                lRT_Data_Dist_Primaire_Froid.Umoyen_Vc_Prim = 0;
                lRT_Data_Dist_Primaire_Froid.Umoyen_Hvc_Prim = 0;
            }
            else
            {
                lRT_Data_Dist_Primaire_Froid.Type_Prim = (RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_Prim
;
                lRT_Data_Dist_Primaire_Froid.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                lRT_Data_Dist_Primaire_Froid.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                // The cooling circulator power is taken from Pcirc_Prim_Fr, not from the heating
                // field used by the heat converter.
                lRT_Data_Dist_Primaire_Froid.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Fr;

                // In the cooling-network impact study the U values are cleared while lengths and
                // power are kept. In every other study both come from the _Fr inputs.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
                {
                    lRT_Data_Dist_Primaire_Froid.Umoyen_Vc_Prim = 0;
                    lRT_Data_Dist_Primaire_Froid.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    lRT_Data_Dist_Primaire_Froid.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Fr;
                    lRT_Data_Dist_Primaire_Froid.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Fr;
                }
            }

            #region données temporaires du GROUPE
            // The function and Pcirc_Vc are fixed for every cold intergroup network, whatever the
            // input holds.
            lRT_Data_Dist_Primaire_Froid.Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Froid;
            lRT_Data_Dist_Primaire_Froid.Pcirc_Vc = 0;
            #endregion

            /* Données GROUPE*/
            lRT_Data_Dist_Primaire_Froid.Ges_Reg_Primaire_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);

            /* Données ETAGE*/
            lRT_Data_Dist_Primaire_Froid.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;

            return lRT_Data_Dist_Primaire_Froid;
        }

        /// <summary>
        /// Combines the per-network results of cold intergroup networks by keeping the smallest
        /// through Math.Min. For example, results 7, 12 and 9 give 7. Each result comes from
        /// Calcul_Theta_Max_Distribution_Secondaire_Fr on that network's secondary collection.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Primaire_Fr(COMETH_Data_Distribution_Intergroupe_Froid_Collection aDistPrimaire_Froid_Collection)
        {
            int lIndex_Temp = 0;
            double lTheta_Max_Res = 0;
            double[] lListe_Theta_Max = new double[aDistPrimaire_Froid_Collection.Count];

            //Groupe
            foreach (COMETH_Data_Distribution_Intergroupe_Froid dist_inter in aDistPrimaire_Froid_Collection)
            {

                // Ges_Reg_Primaire_Froid is dereferenced directly, so each element needs the
                // regulation object that Convert_Data_Distribution_Intergroupe_Froid attaches.
                lListe_Theta_Max[lIndex_Temp] = Calcul_Theta_Max_Distribution_Secondaire_Fr(dist_inter.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection);
                lIndex_Temp++;
            }

            //On réinitialise à 0 les vars temporaires
            lIndex_Temp = 0;
            // The running value is seeded with the first entry. An empty collection throws
            // IndexOutOfRangeException here.
            lTheta_Max_Res = lListe_Theta_Max[0];
            //on cherche le Max
            for (int i = 0; i < lListe_Theta_Max.Length; i++)
            {
                lTheta_Max_Res = Math.Min(lTheta_Max_Res, lListe_Theta_Max[i]);
            }
            return lTheta_Max_Res;
        }

        #endregion
        #region Regulation

        /// <summary>
        /// Converts a CTA heating distribution into its regulation object. It validates the nominal
        /// difference, casts the control enums, keeps only the supply or the return design
        /// temperature, and sets two fixed values.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_CTA_Chaud Convert_Data_Gestion_Regulation_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            // Only a hydraulic secondary with a zero nominal difference is rejected. Other
            // secondary types pass even with 0.
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch == 0 && aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                throw new InputDataException("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }
            COMETH_Data_Gestion_Regulation_CTA_Chaud lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud = new COMETH_Data_Gestion_Regulation_CTA_Chaud();

            // The casts keep underlying integer values, so each target enum must number its
            // members the same way as the source enum.
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Gest_2nd_Ch = (RT_Gest_2nd_Ch)aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Ch;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Gest_Circ_2nd = (RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Ch;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Mode_Reg_Debit = (RT_Mode_Reg_Debit_CTA)aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Ch;

            // The test reads the already cast Gest_2nd_Ch on the output, so it must stay after
            // that assignment. With return-temperature control only Theta_Ret_Dim comes from the
            // input and Theta_Dep_Dim is 0; with any other control it is the reverse.
            if (lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Gest_2nd_Ch != RT_Gest_2nd_Ch.Temperature_Retour_Constante)
            {

                lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Ret_Dim = 0;
                lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Ch;
            }
            else
            {
                lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Ch;
                lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Dep_Dim = 0;
            }
            // The nominal difference is copied even for non-hydraulic types, where 0 passed the
            // earlier check.
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Ch;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;

            // These two values are the same for every CTA heating record and do not depend on the
            // input.
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Dep_2nd_Ch_Min = 20;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Theta_Ext_Reg_Sup = 15;

            // The three yes/no inputs are stored as their underlying int values.
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Is_Antigel = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Antigel;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Is_ChaudHR = (int)aData_Gestion_Regulation_Distribution_CTA.Is_ChaudHR;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud.Is_Prechaud = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Prechaud;
            return lRT_Data_Gestion_Regulation_Distribution_CTA_Chaud;
        }

        /// <summary>
        /// Converts a CTA cooling distribution with the same validation and casts as the heating
        /// version. The unused design temperature is filled with 100 instead of 0.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_CTA_Froid Convert_Data_Gestion_Regulation_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            // As for heating, a zero nominal difference is rejected only for a hydraulic
            // secondary. The sign of a non-zero value is not checked here.
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr == 0 && aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                throw new InputDataException("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }
            COMETH_Data_Gestion_Regulation_CTA_Froid lRT_Data_Gestion_Regulation_Distribution_CTA_Froid = new COMETH_Data_Gestion_Regulation_CTA_Froid();

            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Gest_2nd_Fr = (RT_Gest_2nd_Fr)aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Fr;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Gest_Circ_2nd = (RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Fr;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Mode_Reg_Debit = (RT_Mode_Reg_Debit_CTA)aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Fr;

            // For example, with return-temperature control and Theta_Ret_Dim_Fr 12, the output
            // holds Theta_Ret_Dim 12 and Theta_Dep_Dim 100. With any other control and
            // Theta_Dep_Dim_Fr 7, it holds 7 and 100 the other way round.
            if (lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Gest_2nd_Fr != RT_Gest_2nd_Fr.Temperature_Retour_Constante)
            {
                lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Theta_Ret_Dim = 100;
                lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Fr;
            }
            else
            {

                lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Fr;
                lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Theta_Dep_Dim = 100;
            }
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Fr;
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // Index is copied last; the earlier steps do not use it.
            lRT_Data_Gestion_Regulation_Distribution_CTA_Froid.Index = aData_Gestion_Regulation_Distribution_CTA.Index;

            return lRT_Data_Gestion_Regulation_Distribution_CTA_Froid;
        }

        /// <summary>
        /// Converts a group heating distribution into its regulation object, following the same
        /// steps as the CTA heating converter.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Groupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            // A zero heating difference on a hydraulic secondary throws, and the exception names
            // Delta_Theta_Em_Dim_Ch as the offending field.
            if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch == 0 && aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                throw new InputDataException("La différence nominale de température dans le réseau de distribution secondaire entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Ch");
            }

            COMETH_Data_Gestion_Regulation_Groupe_Chaud a_COMETH_Data_Gestion_Regulation_Chaud = new COMETH_Data_Gestion_Regulation_Groupe_Chaud();

            a_COMETH_Data_Gestion_Regulation_Chaud.Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;
            a_COMETH_Data_Gestion_Regulation_Chaud.Gest_2nd_Ch = (RT_Gest_2nd_Ch)aData_Gestion_Regulation_Distribution.Gest_2nd_Ch;
            a_COMETH_Data_Gestion_Regulation_Chaud.Gest_Circ_2nd = (RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Ch;
            // Unlike the CTA version, Mode_Reg_Debit_Ch needs no cast here, so the input value
            // converts implicitly to the output property's type.
            a_COMETH_Data_Gestion_Regulation_Chaud.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Ch;

            // This depends on Gest_2nd_Ch assigned just above. Return-temperature control keeps
            // Theta_Ret_Dim and zeroes Theta_Dep_Dim; any other control does the opposite.
            if (a_COMETH_Data_Gestion_Regulation_Chaud.Gest_2nd_Ch != RT_Gest_2nd_Ch.Temperature_Retour_Constante)
            {

                a_COMETH_Data_Gestion_Regulation_Chaud.Theta_Ret_Dim = 0;
                a_COMETH_Data_Gestion_Regulation_Chaud.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Ch;
            }
            else
            {
                a_COMETH_Data_Gestion_Regulation_Chaud.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Ch;
                a_COMETH_Data_Gestion_Regulation_Chaud.Theta_Dep_Dim = 0;
            }
            a_COMETH_Data_Gestion_Regulation_Chaud.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch;
            a_COMETH_Data_Gestion_Regulation_Chaud.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Ch;
            a_COMETH_Data_Gestion_Regulation_Chaud.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;

            // These are the same fixed pair as in the CTA heating converter, applied to every
            // group heating record.
            a_COMETH_Data_Gestion_Regulation_Chaud.Theta_Dep_2nd_Ch_Min = 20;
            a_COMETH_Data_Gestion_Regulation_Chaud.Theta_Ext_Reg_Sup = 15;
            return a_COMETH_Data_Gestion_Regulation_Chaud;
        }

        /// <summary>
        /// Converts a group cooling distribution. For a hydraulic secondary it requires a strictly
        /// negative nominal difference, and it fills the unused design temperature with 100.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Groupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution)
        {
            // Zero and positive values each throw with their own message. For example, -5 passes,
            // while 0 or 3 stop the conversion. Non-hydraulic types skip both checks.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr == 0)
                {
                    throw new InputDataException("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être nul", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                }
                else if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr > 0)
                {
                    throw new InputDataException("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être positif", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
                }
            }
            COMETH_Data_Gestion_Regulation_Groupe_Froid a_COMETH_Data_Gestion_Regulation_Froid = new COMETH_Data_Gestion_Regulation_Groupe_Froid();

            a_COMETH_Data_Gestion_Regulation_Froid.Type_2nd = (RT_Type_2nd)aData_Gestion_Regulation_Distribution.Type_2nd;
            a_COMETH_Data_Gestion_Regulation_Froid.Gest_2nd_Fr = (RT_Gest_2nd_Fr)aData_Gestion_Regulation_Distribution.Gest_2nd_Fr;
            a_COMETH_Data_Gestion_Regulation_Froid.Gest_Circ_2nd = (RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Fr;
            a_COMETH_Data_Gestion_Regulation_Froid.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Fr;

            // With return-temperature control Theta_Dep_Dim becomes 100 and Theta_Ret_Dim comes
            // from Theta_Ret_Dim_Fr; with any other control the roles swap.
            if (a_COMETH_Data_Gestion_Regulation_Froid.Gest_2nd_Fr != RT_Gest_2nd_Fr.Temperature_Retour_Constante)
            {
                a_COMETH_Data_Gestion_Regulation_Froid.Theta_Ret_Dim = 100;
                a_COMETH_Data_Gestion_Regulation_Froid.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Fr;
            }
            else
            {

                a_COMETH_Data_Gestion_Regulation_Froid.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Fr;
                a_COMETH_Data_Gestion_Regulation_Froid.Theta_Dep_Dim = 100;
            }
            a_COMETH_Data_Gestion_Regulation_Froid.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr;
            a_COMETH_Data_Gestion_Regulation_Froid.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Fr;
            a_COMETH_Data_Gestion_Regulation_Froid.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            a_COMETH_Data_Gestion_Regulation_Froid.Index = aData_Gestion_Regulation_Distribution.Index;

            return a_COMETH_Data_Gestion_Regulation_Froid;
        }

        /// <summary>
        /// Builds the regulation object that the heat intergroup network converter attaches. It
        /// maps Type_Prim, fixes the function and copies the circulator control and Index.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Intergroupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            COMETH_Data_Gestion_Regulation_Intergroupe_Chaud a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();

            // Both hydraulic kinds, with or without losses, collapse to Hydraulique. A Type_Prim
            // value outside the three cases matches nothing and leaves Type_Prim as the new object
            // holds it.
            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                case RT_Type_Prim.Reseau_Distribution_Fictif:
                    a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Fictif;
                    break;

                case RT_Type_Prim.Reseau_Distribution_Hydraulique:
                case RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte:
                    a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    break;
            }

            a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud.Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            // The circulator control is cast by underlying integer value into the
            // secondary-network enum type.
            a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud.Gest_Circ_Prim = (RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Ch;
            a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud.Index = aData_Gestion_Regulation_Distribution.Index;

            return a_COMETH_Data_Gestion_Regulation_Intergroupe_Chaud;
        }

        /// <summary>
        /// Cold counterpart of the overload above, with the same Type_Prim mapping, the cold
        /// function and Gest_Circ_Prim_Fr.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Intergroupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution)
        {
            COMETH_Data_Gestion_Regulation_Intergroupe_Froid a_COMETH_Data_Gestion_Regulation_Intergroupe_Froid = new COMETH_Data_Gestion_Regulation_Intergroupe_Froid();

            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                // A fictitious primary maps to the fictitious secondary type. Both hydraulic kinds
                // below map to Hydraulique.
                case RT_Type_Prim.Reseau_Distribution_Fictif:
                    a_COMETH_Data_Gestion_Regulation_Intergroupe_Froid.Type_Prim = RT_Type_2nd.Reseau_Distribution_Fictif;
                    break;

                case RT_Type_Prim.Reseau_Distribution_Hydraulique:
                case RT_Type_Prim.Reseau_Distribution_Hydraulique_Sans_Perte:
                    a_COMETH_Data_Gestion_Regulation_Intergroupe_Froid.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    break;
            }

            a_COMETH_Data_Gestion_Regulation_Intergroupe_Froid.Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Froid;
            a_COMETH_Data_Gestion_Regulation_Intergroupe_Froid.Gest_Circ_Prim = (RT_Gest_Circ_2nd)aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Fr;
            return a_COMETH_Data_Gestion_Regulation_Intergroupe_Froid;
        }

        #endregion



        /// <summary>
        /// Builds the lighting input for one zone. It sets the volume type, forces power and
        /// control values per calculation mode and typology, and applies the sensitivity shift to
        /// Pecl_tot. It then copies the values out and lets the typology compute C1 and the C2
        /// curve points from the adjusted temporary record.
        /// </summary>
        internal COMETH_Data_Eclairage Convert_Data_Eclairage
            (RT_Data_Zone aData_Zone,
            RT_Data_Eclairage aRT_Ecl,
            Typologie_Base aTypologie,
            double aAgr,
            E_Mode_de_calcul aMode,
            E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Eclairage a_COMETH_Data_Eclairage = new COMETH_Data_Eclairage();
            // Forced values are written to temp, but the volume test and the later Pecl_aux test
            // read aRT_Ecl. Those two tests therefore see the entered choices, not the forced
            // ones.
            RT_Data_Eclairage temp = new RT_Data_Eclairage(aRT_Ecl);
            a_COMETH_Data_Eclairage.Index = aRT_Ecl.Index;

            // Exactly five typology and locale pairs count as large volume. A Salle_De_Sport
            // locale under any typology other than the two gymnasium ones stays VolumeClassic.
            if ((aTypologie is Typologie_Commerces &&aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente)||
                    (aTypologie is Typologie_Industrie_3_8h_7j_7 && aRT_Ecl.Locaux_Industrie_3_8 == E_Locaux_Industrie_3_8.Production) ||
                     (aTypologie is Typologie_Industrie_Autre && aRT_Ecl.Locaux_Industrie_8h_18 == E_Locaux_Industrie_8h_18.Production) ||
                     (aTypologie is Typologie_Gymnase_municipal_scolaire && aRT_Ecl.Locaux_Gymnase_municipal_scolaire == E_Locaux_Gymnase_municipal_scolaire.Salle_De_Sport) ||
                  (aTypologie is Typologie_Gymnase_salle_de_sport_prive && aRT_Ecl.Locaux_Gymnase_salle_de_sport_prive == E_Locaux_Gymnase_salle_de_sport_prive.Salle_De_Sport)
               )
            {
                // Typologie avec 6m de hauteur sous plafond 
                a_COMETH_Data_Eclairage.Type_volume = E_Type_volume.GrandVolume;
            }
            else
            {
                a_COMETH_Data_Eclairage.Type_volume = E_Type_volume.VolumeClassic;
            }
            // Eclairage pour chaque mode de calcul
            switch (aMode)
            {
                #region Conventionnel

                // Th_B, Th_EB, Th_ERef and Th_DB share one branch. Residential zones get fixed
                // values here whatever was entered, for example Pecl_tot 1, Ratio_ecl_nat 1 and
                // Rat_local 1.
                case E_Mode_de_calcul.Th_B:
                case E_Mode_de_calcul.Th_EB:
                case E_Mode_de_calcul.Th_ERef:
                case E_Mode_de_calcul.Th_DB:
                    #region
                    // Typologie residentiel
                    if (aTypologie is Typologie_Residentiel)
                    {
                        temp.Pecl_tot = 1;
                        temp.Pecl_aux = 0;
                        temp.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        temp.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                        temp.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                        temp.Ratio_ecl_nat = 1 ;
                        temp.Rat_local = 1;
                    }

                    // Non résidentiel
                    else
                    {
                        // Non-residential power is 2 % of getEiref. getEiref is called on temp
                        // before its control settings are overwritten, so it sees the values temp
                        // was built with. For example, a reference of 10 gives 2 × 10 / 100 = 0.2.
                        double C_RE2020 = 2;
                        temp.Pecl_tot =  (C_RE2020 *aTypologie.getEiref(temp))/100;
                        temp.Pecl_aux = 0;
                        // Non-residential zones in these modes always get manual switching with
                        // time scheduling, manual daylight dimming and non-fractioned control, and
                        // Pecl_aux is set to 0.
                        temp.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire;
                        temp.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                        temp.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;

                        if (temp.Gest_Ecl == E_Gest_Ecl.Pas_De_Commande || temp.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret || temp.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire || temp.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel || temp.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour)
                            temp.Pecl_aux = 0;

                    }
                    #endregion
                    break;

                #endregion

                #region Réchauffé
                // Th_C, Th_EC and Th_DC share one branch. Only the typology and locale cases
                // listed below change temp; any other zone keeps the values temp was built with.
                case E_Mode_de_calcul.Th_C:
                case E_Mode_de_calcul.Th_EC:
                case E_Mode_de_calcul.Th_DC:
                    #region
                    // Typologie residentiel
                    if (aTypologie is Typologie_Residentiel)
                    {
                        temp.Fr_Grad_Ecl = E_Fr_Grad_ecl.Gestion_non_fractionnee;
                        temp.Pecl_aux = 0;
                        temp.Pecl_tot =1;
                        temp.Ratio_ecl_nat = 1;
                        temp.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        // Residential zones in these modes get threshold-detection switching, not
                        // the manual daylight dimming used in the conventional branch.
                        temp.Grad_Ecl = E_Grad_Ecl.Allumage_extinction_par_detection_seuil ;

                        temp.Rat_local = 1;
                    }
                    else if ((aTypologie is Typologie_Hotel_1s_2s_Nuit && aRT_Ecl.Locaux_Hotel_1etoile_Nuit == E_Locaux_Hotel_1etoile_Nuit.Chambre) || (aTypologie is Typologie_Hotel_3s_4s_5s_Nuit && aRT_Ecl.Locaux_Hotel_3etoile_Nuit == E_Locaux_Hotel_3etoile_Nuit.Chambre))
                    {
                        // Hotel rooms keep the entered Pecl_tot but get fixed control settings and
                        // zero auxiliary power.
                        temp.Pecl_tot = aRT_Ecl.Pecl_tot;
                        temp.Pecl_aux = 0;
                        temp.Gest_Ecl = E_Gest_Ecl.Interrupteur_manuel_marche_arret;
                        temp.Grad_Ecl = E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour;
                    }
                    else if (aTypologie is Typologie_Immeuble_bureaux && aRT_Ecl.Locaux_Bureau == E_Locaux_Bureau.Bureau)
                    {
                        // For office rooms with Pecl_tot below 10, the entered value is raised by
                        // the shortfall between Eiproj and the installed power. The installed
                        // power is derived from the entered Pecl_tot and Eff_ecl_immo_projet.
                        double lPeclOld = aRT_Ecl.Pecl_tot;
                        if (lPeclOld < 10)
                        {
                            // Eff_ecl_immo_projet is a divisor below, so 0 or a negative value
                            // throws InputDataException before any division.
                            if (aRT_Ecl.Eff_ecl_immo_projet <= 0)
                            {
                                throw new InputDataException("La valeur de Eff_ecl_immo_projet doit être strictement supérieure à 0", aRT_Ecl, "Eff_ecl_immo_projet");
                            }

                            // For example, Pecl_tot 2 and Eff_ecl_immo_projet 50 give 100 × 2 / 50
                            // = 4. With Eiproj 10, Diff is (10 − 4) / 100 = 0.06, so Pecl_tot
                            // becomes 2.06.
                            double Puissance_installee_en_W_m2 = 100 * lPeclOld / aRT_Ecl.Eff_ecl_immo_projet;
                            double Diff =0;
                            if (Puissance_installee_en_W_m2 < aRT_Ecl.Eiproj)
                            {
                                Diff = (aRT_Ecl.Eiproj - Puissance_installee_en_W_m2) / 100;
                            }
                            else
                            {
                                // When the installed power already reaches Eiproj, for example 12
                                // against 10, nothing is added and Pecl_tot stays as entered.
                                Diff = 0;
                            }



                            temp.Pecl_tot = Diff +lPeclOld ;
                        }
                        else
                        {
                            // Values of 10 or more are kept as entered, for example 12 stays 12.
                            temp.Pecl_tot = lPeclOld;
                        }
                    }
                    else if (aTypologie is Typologie_Centre_Commerciel_Magasin_ZI)
                    {
                        if (aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Petit_Magasin || aRT_Ecl.Locaux_Commerce_Magazin_ZI == E_Locaux_Commerce_Magazin_ZI.Aire_De_Vente)
                        {
                            // Small shops and sales areas get a floor of 4.5. For example, an
                            // entered 3 becomes 4.5, while 6 stays 6; other locales under this
                            // typology keep temp's value.
                            temp.Pecl_tot = Math.Max(4.5, aRT_Ecl.Pecl_tot);
                        }
                    }
                    temp.Pecl_tot = temp.Pecl_tot;
                    break;
                #endregion
                    #endregion
                // Any calculation mode not listed in the two case groups throws
                // NotSupportedException naming the mode. A new mode must be added to one group
                // before it can be used.
                default:
                    throw new System.NotSupportedException("Le mode de calcul " + aMode.ToString() + " n'est pas supporté");
            }

            // This test reads the entered Gest_Ecl and Grad_Ecl, not temp's, and can only set
            // Pecl_aux to 0. For example, a manual on/off switch with
            // Pas_gestion_pas_interrupteur_manuel zeroes it even in a branch that left temp
            // unchanged.
            if (aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Pas_De_Commande || aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_marche_arret || aRT_Ecl.Gest_Ecl == E_Gest_Ecl.Interrupteur_manuel_et_programmation_horaire)
                if (aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Gradation_manuelle_en_fonction_de_lumiere_du_jour || aRT_Ecl.Grad_Ecl == E_Grad_Ecl.Pas_gestion_pas_interrupteur_manuel)
                    temp.Pecl_aux = 0;



            temp.Ratio_ecl_nat = temp.Ratio_ecl_nat;

            // Pecl_aux and Ratio_ecl_nat are copied before the sensitivity shift below, so that
            // shift never affects them.
            a_COMETH_Data_Eclairage.Pecl_aux = temp.Pecl_aux;
            a_COMETH_Data_Eclairage.Ratio_ecl_nat = temp.Ratio_ecl_nat;

            // The same fixed split is used for every zone: half convective, half radiative,
            // nothing non-emitted.
            a_COMETH_Data_Eclairage.Crec_ecl_conv = 0.5;
            a_COMETH_Data_Eclairage.Crec_ecl_rad = 0.5;
            a_COMETH_Data_Eclairage.Crec_ecl_non_emis = 0;
            a_COMETH_Data_Eclairage.Rat_local = temp.Rat_local;
            // Alocal scales Rat_local by aAgr. For example, 1 × 120 gives 120; residential zones
            // have Rat_local forced to 1, so their Alocal equals aAgr.
            a_COMETH_Data_Eclairage.Alocal = temp.Rat_local * aAgr;
            // The fractioning choice left on temp is stored as Nb_Gest_Ecl.
            a_COMETH_Data_Eclairage.Nb_Gest_Ecl = temp.Fr_Grad_Ecl;
            // Ind_Eclairage comes from the typology's zone lighting value through Convert_Double,
            // not from the lighting record.
            a_COMETH_Data_Eclairage.Ind_Eclairage = Convert_Double(aTypologie.IndEclairageZone);
            // Both lighting impact studies share the same scaling. Any study type other than these
            // three leaves Pecl_tot as the mode branch set it.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Eclairage_Locaux || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Puiss_Eclair_Locaux)
            {
                // These sensitivity changes are copied back to the output's Pecl_tot below and
                // also reach C1 and the C2 curve points. For example, 2.0 becomes 1.6 with ×0.8,
                // 2.4 with +0.4 and 1.6 with −0.4.
                temp.Pecl_tot *= 0.8;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Pessimiste)
            {
                temp.Pecl_tot += 0.4;
            }
            else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Scenario_Optimiste)
            {
                // The result is not bounded, so a small power can turn negative, for example 0.2
                // becomes −0.2.
                temp.Pecl_tot -= 0.4;
            }
            a_COMETH_Data_Eclairage.Pecl_tot = temp.Pecl_tot;
            // C1 and the C2 points are computed from temp after the shift. Moving these calls
            // above the shift would give them the unshifted power.
            a_COMETH_Data_Eclairage.C1 = aTypologie.getC1(temp);
            a_COMETH_Data_Eclairage.Points_Courbe_C2 = aTypologie.getPointsForC2(temp);
            temp = null;
            return a_COMETH_Data_Eclairage;
        }
    }
}
