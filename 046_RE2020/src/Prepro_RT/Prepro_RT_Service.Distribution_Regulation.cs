/*
 * Converts the RT-side distribution inputs into the engine's COMETH data objects: domestic hot
 * water, group and intergroup heating or cooling networks, air-handling (CTA) networks and
 * intergroup grey-water evacuation. Each converter builds a fresh result object from one input
 * record. Intergroup and group cold converters call the regulation converters further down to
 * build their nested management object, choosing the overload by the input's type. Some inputs are
 * validated and rejected with InputDataException, and some sensitivity study types zero chosen
 * lengths or U values. The Calcul_Theta_Max methods then reduce converted collections to one
 * maximum admissible temperature.
 */
using COMETH.Data.Entree.Dis;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe;
using COMETH.Data.Entree.Dis.Data_Distribution_Groupe_ECS;
using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe;
using COMETH.Data.Entree.Dis.Data_Distribution_Intergroupe_ECS;
using COMETH.Data.Entree.Dis.Data_Gestion_Distribution_CTA;
using COMETH.Data.Entree.Dis.Data_Gestion_Distribution_Groupe;
using COMETH.Data.Entree.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using COMETH.Moteur;
using COMETH.Moteur.Dis.Distribution_Groupe.Gestion_Regulation_Groupe;
using RE2020;
using RE2020.Entree.Dis;
using RE2020.Extensions;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Enums;
using RE2020.Typologie;
using System;
using System.Linq;

namespace RE2020.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        #region Gestion Distribution ECS

        /// <summary>
        /// Builds the engine record for one secondary DHW network of usage aUsage, where agr_em_e
        /// drives the default vertical length when the input asks for default values.
        /// </summary>
        internal COMETH_Data_Distribution_Groupe_ECS Convert_Data_Distribution_Groupe_ECS(RT_Data_Distribution_Groupe_ECS a_RT_Data_Dist_Second_ECS, RT_Usage aUsage, double agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Groupe_ECS lRes = new COMETH_Data_Distribution_Groupe_ECS();
            lRes.Index = a_RT_Data_Dist_Second_ECS.Index;
            lRes.Name = a_RT_Data_Dist_Second_ECS.Name;
            Fabrique_Typologie fabrique_Typologie = new Fabrique_Typologie();
            // The typology created for the usage only supplies the count stored in nb_bouc; the
            // factory and typology are not kept.
            Typologie_Base lTypologieBase = fabrique_Typologie.Create(aUsage);
            fabrique_Typologie = null;
            lRes.nb_bouc = lTypologieBase.Get_Nb_Bouchon();
            lTypologieBase = null;

            if (a_RT_Data_Dist_Second_ECS.delta_lvc == E_Valeur_Defaut_Distribution_Secondaire.Valeur_Defaut)
            {
                // Default length example: agr_em_e = 80 gives 6 * 80 / 80 = 6 for the two
                // AngDpeCE2 usages, and 0.05 * 80 = 4 for every other usage.
                switch (aUsage)
                {
                    case RT_Usage.AngDpeCE2Maison:
                    case RT_Usage.AngDpeCE2Appartement:
                        lRes.l_vc_2nd_e = 6 * agr_em_e / 80;                       // ajustement du linéaire pour un gr_em de 80
                        break;
                    default:
                        lRes.l_vc_2nd_e = 0.05 * agr_em_e;                         // normatif
                        break;
                }
            }
            else
                lRes.l_vc_2nd_e = a_RT_Data_Dist_Second_ECS.l_vc_2nd_e * a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;

            lRes.Id_Et = a_RT_Data_Dist_Second_ECS.Id_Et;
            // The entered diameter is divided by 1000, e.g. 20 becomes 0.02.
            lRes.d_int_2nd_e = a_RT_Data_Dist_Second_ECS.d_int_2nd_e / 1000;
            lRes.l_hvc_2nd_e = a_RT_Data_Dist_Second_ECS.l_hvc_2nd_e;
            lRes.nb_dist_2nd_e = a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;
            lRes.Id_Ballon = a_RT_Data_Dist_Second_ECS.Id_Ballon;
            // The secondary DHW temperature is not taken from the input; it is always 53.
            lRes.theta_2nd_e = 53;

            // Runs after the length choice above, so this study zeroes both lengths whether they
            // came from defaults or from the input.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.MainEnr_Scop_Gaz_SrceNrj_Sans_Puissance)
            {
                lRes.l_vc_2nd_e = 0;
                lRes.l_hvc_2nd_e = 0;
            }

            return lRes;
        }

        #endregion
        
        #region Gestion Distribution Groupe
      
        /// <summary>
        /// Builds the engine record for one cooling group network and its nested regulation data;
        /// Convert_Data_Gestion_Regulation_Froid may also throw on an invalid temperature
        /// difference.
        /// </summary>
        internal COMETH_Data_Distribution_Groupe_Froid Convert_Data_Distribution_Groupe_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            string lMsg;

            // The flow check only applies to Type_2 networks; a Type_2 network with Qnom_Fr of 0
            // or less is rejected before anything is built.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Type_2)
                if (aData_Gestion_Regulation_Distribution.Qnom_Fr <= 0)
                {
                    lMsg = "Réseau de distribution d'eau de refroidissement du groupe: le débit nominal d'eau froide Qnom_fr (m3/h) a été saisi nul ou négatif.";
                    throw new InputDataException(lMsg);
                }

            COMETH_Data_Distribution_Groupe_Froid lRes = new COMETH_Data_Distribution_Groupe_Froid();
            lRes.Index = aData_Gestion_Regulation_Distribution.Index;
            lRes.Name = aData_Gestion_Regulation_Distribution.Name;
            lRes.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            lRes.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            lRes.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            lRes.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            lRes.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Fr;

            // This sensitivity study removes losses of the network by zeroing both U values while
            // lengths stay as entered.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.MainEnr_Scop_Clim_SrceNrj_Sans_Puissance)
            {
                lRes.Umoyen_Vc = 0;
                lRes.Umoyen_Hvc = 0;
            }
            else
            {
                lRes.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Fr;
                lRes.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Fr;
            }

            // The circulator value Pcirc_Vc is fixed at 0.5 and not read from the input.
            lRes.Pcirc_Vc = 0.5;

            // The group overload is chosen because the argument is an
            // RT_Data_Distribution_Groupe_Froid.
            lRes.Gestion_Regulation_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);

            lRes.Index = aData_Gestion_Regulation_Distribution.Index;

            return lRes;
        }
        /// <summary>
        /// Reduces cooling secondary networks to one temperature: each network contributes the
        /// smaller of its supply temperature and its return temperature plus its difference, and
        /// the smallest of these is returned.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Secondaire_Fr(COMETH_Data_Distribution_Groupe_Froid_Collection aDist_Second_Froid_Collection)
        {
            int i = 0;
            double value_result = 0;

            // On va balayer tous les réseaux secondaires pour calculer la température maximale admissible.

            double[] lTmax_admiss = new double[aDist_Second_Froid_Collection.Count];

            foreach (COMETH_Data_Distribution_Groupe_Froid dist_froid in aDist_Second_Froid_Collection)
            {
                // Example: supply 7, return 12, difference -5 gives min(7, 7) = 7; with a supply
                // of 100 and return 12, difference -5 it gives min(100, 7) = 7.
                lTmax_admiss[i] = Math.Min(dist_froid.IGestion_Regulation_Froid.Theta_Dep_Dim, dist_froid.IGestion_Regulation_Froid.Theta_Ret_Dim + dist_froid.IGestion_Regulation_Froid.Delta_Theta_Em_Dim);
                i++;
            }

            // An empty collection returns double.MaxValue, which the intergroup minimum then
            // ignores.
            value_result = double.MaxValue;

            // The index i fills the array in enumeration order, so the array relies on the
            // enumeration yielding exactly Count items.
            for (int k = 0; k < lTmax_admiss.Length; k++)
                value_result = Math.Min(value_result, lTmax_admiss[k]);

            return value_result;
        }
        #endregion

        #region Gestion Distribution IntergroupeChaud

        /// <summary>
        /// Builds the engine record for one heating intergroup (primary) network and its regulation
        /// data.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_Chaud Convert_Data_Distribution_Intergroupe_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_Chaud lRes = new COMETH_Data_Distribution_Intergroupe_Chaud();

            lRes.Index = aData_Gestion_Regulation_Distribution.Index;

            // A network declared without a primary (Aucun) is still emitted, as Type_2 with zero
            // lengths, power and U values, so later steps see a network with no losses.
            if (aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Aucun)
            {
                lRes.Type_Prim = RT_Type_2nd.Type_2;
                lRes.Lvc_Prim = 0;
                lRes.Lhvc_Prim = 0;
                lRes.Pcirc_Prim = 0;
                lRes.Umoyen_Vc_Prim = 0;
                lRes.Umoyen_Hvc_Prim = 0;
            }
            else
            {
                lRes.Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim;
                lRes.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                lRes.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                lRes.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Ch;

                // In the hot primary converter it is the SolSans_TG_Scop_Clim study that zeroes
                // the U values.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.SolSans_TG_Scop_Clim)
                {
                    lRes.Umoyen_Vc_Prim = 0;
                    lRes.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    lRes.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Ch;
                    lRes.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Ch;
                }
            }

            // Pcirc_Vc is always 0 here, unlike the cooling group converter which sets 0.5.
            lRes.Fonction_Prim = E_Fonction_Prim.Chaud;
            lRes.Pcirc_Vc = 0;
            lRes.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            // The intergroup overload is chosen because the argument is an
            // RT_Data_Distribution_Intergroupe_Chaud.
            lRes.Ges_Reg_Primaire_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);

            return lRes;
        }
        /// <summary>
        /// Reduces heating primary networks to one temperature by taking, for each primary, the
        /// value Calcul_Theta_Max_Distribution_Secondaire_Ch gives for its secondary collection,
        /// and returning the largest, e.g. {60, 70, 55} gives 70.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Primaire_Ch(COMETH_Data_Distribution_Intergroupe_Chaud_Collection aDistPrimaire_Chaud_Collection)
        {
            int i = 0;
            double value_result = 0;

            // On va balayer tous les réseaux primaires pour calculer la température maximale admissible.

            double[] lTmax_admiss = new double[aDistPrimaire_Chaud_Collection.Count];

            foreach (NORBEMEX_Data_Distribution_Intergroupe_Chaud distr_prim_ch in aDistPrimaire_Chaud_Collection)
            {
                lTmax_admiss[i] = Calcul_Theta_Max_Distribution_Secondaire_Ch(distr_prim_ch.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection);
                i++;
            }

            // The reduction starts from the first element, so an empty collection makes this index
            // throw IndexOutOfRangeException.
            value_result = lTmax_admiss[0];

            // Starting at k = 0 compares the first element with itself, which leaves the maximum
            // unchanged.
            for (int k = 0; k < lTmax_admiss.Length; k++)
                value_result = Math.Max(value_result, lTmax_admiss[k]);

            return value_result;
        }
        #endregion

        #region Gestion Distribution Intergroupe ECS

        /// <summary>
        /// Builds the engine record for one DHW intergroup network, copying loop and trace lengths
        /// unchanged.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_ECS Convert_Data_Distribution_Intergroupe_ECS(RT_Data_Distribution_Intergroupe_ECS a_RT_Data_Dist_Primaire_ECS, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_ECS lRes = new COMETH_Data_Distribution_Intergroupe_ECS();
            lRes.Index = a_RT_Data_Dist_Primaire_ECS.Index;
            lRes.l_vc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_bcl_e;
            lRes.l_hvc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_bcl_e;
            lRes.l_vc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_trac_e;
            lRes.l_hvc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_trac_e;

            // The same study that zeroes secondary DHW lengths zeroes the primary U value here,
            // while primary lengths are kept.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.MainEnr_Scop_Gaz_SrceNrj_Sans_Puissance)
                lRes.u_prim_e = 0;
            else
                lRes.u_prim_e = a_RT_Data_Dist_Primaire_ECS.u_prim_e;

            lRes.Id_Et = a_RT_Data_Dist_Primaire_ECS.Id_Et;
            // The engine stores these three choices as integers, so the enum values are cast and
            // carried over by their numeric value.
            lRes.is_rechauf_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.Is_Rechauf_Bcl_e;
            lRes.type_reseau_primaire_e = (int)a_RT_Data_Dist_Primaire_ECS.Type_Reseau_Intergroupe_ECS;
            lRes.type_gest_circ_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.type_gest_circ_e;
            lRes.p_circ_prim_e = a_RT_Data_Dist_Primaire_ECS.p_circ_prim_e;

            return lRes;
        }
        /// <summary>
        /// Builds the engine record for an intergroup grey-water evacuation network, copying
        /// lengths and the nominal lift power before converting its exchanger.
        /// </summary>
        internal COMETH_Data_Distribution_Evacuation_EG_Intergroupe Convert_Data(RT_Data_Distribution_Evacuation_EG_Intergroupe aRT_DistEvacEG)
        {
            COMETH_Data_Distribution_Evacuation_EG_Intergroupe lData = new COMETH_Data_Distribution_Evacuation_EG_Intergroupe();

            lData.Index = aRT_DistEvacEG.Index;

            lData.L_evac_vc = aRT_DistEvacEG.L_evac_vc;
            lData.L_evac_vnc = aRT_DistEvacEG.L_evac_vnc;
            lData.L_aval_vc = aRT_DistEvacEG.L_aval_vc;
            lData.L_aval_vnc = aRT_DistEvacEG.L_aval_vnc;

            lData.P_relevage_nominale = aRT_DistEvacEG.P_relevage_nominale;

            // The exchanger is required; the check comes before the nested conversion so a missing
            // exchanger surfaces as an input error with this message.
            if (aRT_DistEvacEG.Echangeur == null)
                throw new InputDataException("Une distribution intergroupe d'évacuation des eaux grises ne contient pas d'échangeur");

            // Another Convert_Data overload, chosen by the exchanger's type, builds the nested
            // exchanger record.
            lData.Echangeur = Convert_Data(aRT_DistEvacEG.Echangeur);

            return lData;
        }
        #endregion

        #region Gestion Distribution Intergroupe Froid

        /// <summary>
        /// Builds the engine record for one cooling intergroup network, following the same shape as
        /// the heating one with the cooling power and U values.
        /// </summary>
        internal COMETH_Data_Distribution_Intergroupe_Froid Convert_Data_Distribution_Intergroupe_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_Froid lRes = new COMETH_Data_Distribution_Intergroupe_Froid();

            lRes.Index = aData_Gestion_Regulation_Distribution.Index;

            // No primary (Aucun) gives a Type_2 network with zero lengths, power and U values, as
            // for heating.
            if (aData_Gestion_Regulation_Distribution.Type_Prim == RT_Type_Prim.Aucun)
            {
                lRes.Type_Prim = RT_Type_2nd.Type_2;
                lRes.Lvc_Prim = 0;
                lRes.Lhvc_Prim = 0;
                lRes.Pcirc_Prim = 0;
                lRes.Umoyen_Vc_Prim = 0;
                lRes.Umoyen_Hvc_Prim = 0;
            }
            else
            {
                lRes.Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim;
                lRes.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                lRes.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                lRes.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Fr;

                // Here the MainEnr_Scop_Clim_SrceNrj_Sans_Puissance study zeroes the primary U
                // values.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.MainEnr_Scop_Clim_SrceNrj_Sans_Puissance)
                {
                    lRes.Umoyen_Vc_Prim = 0;
                    lRes.Umoyen_Hvc_Prim = 0;
                }
                else
                {
                    lRes.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Fr;
                    lRes.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Fr;
                }
            }

            lRes.Fonction_Prim = E_Fonction_Prim.Froid;
            lRes.Pcirc_Vc = 0;
            // The intergroup overload is chosen by the RT_Data_Distribution_Intergroupe_Froid
            // argument.
            lRes.Ges_Reg_Primaire_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            lRes.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;

            return lRes;
        }
        /// <summary>
        /// Reduces cooling primary networks to the smallest of the values
        /// Calcul_Theta_Max_Distribution_Secondaire_Fr gives for each primary's secondaries, e.g.
        /// {7, 9, 6} gives 6.
        /// </summary>
        internal double Calcul_Theta_Max_Distribution_Primaire_Fr(COMETH_Data_Distribution_Intergroupe_Froid_Collection aDistPrimaire_Froid_Collection)
        {
            int i = 0;
            double value_result = 0;

            // On va balayer tous les réseaux primaires pour calculer la température maximale admissible.

            double[] lTmax_admiss = new double[aDistPrimaire_Froid_Collection.Count];

            foreach (COMETH_Data_Distribution_Intergroupe_Froid distr_prim_fr in aDistPrimaire_Froid_Collection)
            {
                lTmax_admiss[i] = Calcul_Theta_Max_Distribution_Secondaire_Fr(distr_prim_fr.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection);
                i++;
            }

            // Seeding from the first element makes an empty primary collection throw
            // IndexOutOfRangeException.
            value_result = lTmax_admiss[0];

            for (int k = 0; k < lTmax_admiss.Length; k++)
                value_result = Math.Min(value_result, lTmax_admiss[k]);

            return value_result;
        }
        #endregion

        #region Gestion Distribution CTA
        /// <summary>
        /// Builds the engine regulation record for a heating CTA network from the heating fields of
        /// the input.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_CTA_Chaud Convert_Data_Gestion_Regulation_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            // Only Type_2 networks need a nonzero temperature difference; other types pass with 0.
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch == 0 && aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Type_2)
                throw new InputDataException("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");

            COMETH_Data_Gestion_Regulation_CTA_Chaud lRes = new COMETH_Data_Gestion_Regulation_CTA_Chaud();
            lRes.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lRes.Gest_2nd_Ch = aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Ch;
            lRes.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Ch;
            lRes.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Ch;

            // Only one of the two design temperatures is kept, according to the management mode:
            // constant return keeps the return temperature and sets supply to 0; any other mode
            // keeps supply and sets return to 0.
            if (lRes.Gest_2nd_Ch != RT_Gest_2nd_Ch.Retour_Constant)
            {
                lRes.Theta_Ret_Dim = 0;
                lRes.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Ch;
            }
            else
            {
                lRes.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Ch;
                lRes.Theta_Dep_Dim = 0;
            }

            lRes.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch;
            lRes.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Ch;
            lRes.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // These two values are fixed at 20 and 15 for every heating CTA, not taken from the
            // input.
            lRes.Theta_Dep_2nd_Ch_Min = 20;
            lRes.Theta_Ext_Reg_Sup = 15;
            // The three yes/no options are stored as integers, so the enum values are cast.
            lRes.Is_Antigel   = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Antigel;
            lRes.Is_ChaudHR   = (int)aData_Gestion_Regulation_Distribution_CTA.Is_ChaudHR;
            lRes.Is_Prechaud       = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Prechaud;

            return lRes;
        }

        /// <summary>
        /// Builds the engine regulation record for a cooling CTA network; unlike the group cooling
        /// converter it checks only that a Type_2 difference is nonzero, not its sign.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_CTA_Froid Convert_Data_Gestion_Regulation_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr == 0 && aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Type_2)
                throw new InputDataException("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");

            COMETH_Data_Gestion_Regulation_CTA_Froid lRes = new COMETH_Data_Gestion_Regulation_CTA_Froid();
            lRes.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            lRes.Gest_2nd_Fr = aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Fr;
            lRes.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Fr;
            lRes.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Fr;

            // The cooling counterpart of the heating rule uses 100 instead of 0 for the
            // temperature not given by the mode, e.g. constant return 12 gives return 12 and
            // supply 100.
            if (lRes.Gest_2nd_Fr != RT_Gest_2nd_Fr.Retour_Constant)
            {
                lRes.Theta_Ret_Dim = 100;
                lRes.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Fr;
            }
            else
            {
                lRes.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Fr;
                lRes.Theta_Dep_Dim = 100;
            }


            lRes.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr;
            lRes.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Fr;
            lRes.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            lRes.Index = aData_Gestion_Regulation_Distribution_CTA.Index;

            return lRes;
        }
        #endregion

        #region Gestion Régulation Distribution Chaud

        /// <summary>
        /// Builds the heating group regulation record; same rules as the heating CTA converter
        /// without the three option flags and without copying Index.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Groupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch == 0 && aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Type_2)
                throw new InputDataException("La différence nominale de température dans le réseau de distribution secondaire entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Ch");

            COMETH_Data_Gestion_Regulation_Groupe_Chaud lRes = new COMETH_Data_Gestion_Regulation_Groupe_Chaud();
            lRes.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            lRes.Gest_2nd_Ch = aData_Gestion_Regulation_Distribution.Gest_2nd_Ch;
            lRes.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Ch;
            lRes.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Ch;

            // Constant return keeps Theta_Ret_Dim_Ch and sets supply to 0; any other mode keeps
            // Theta_Dep_Dim_Ch and sets return to 0.
            if (lRes.Gest_2nd_Ch != RT_Gest_2nd_Ch.Retour_Constant)
            {
                lRes.Theta_Ret_Dim = 0;
                lRes.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Ch;
            }
            else
            {
                lRes.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Ch;
                lRes.Theta_Dep_Dim = 0;
            }

            lRes.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Ch;
            lRes.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Ch;
            lRes.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            // The minimum supply of 20 and upper outdoor regulation temperature of 15 are fixed
            // values.
            lRes.Theta_Dep_2nd_Ch_Min = 20;
            lRes.Theta_Ext_Reg_Sup = 15;

            return lRes;
        }

        /// <summary>
        /// Builds the cooling group regulation record, used by
        /// Convert_Data_Distribution_Groupe_Froid.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Groupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution)
        {
            // For Type_2 networks the difference must be strictly negative: 0 and positive values
            // each throw, e.g. -5 passes and 3 is rejected.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Type_2)
            {
                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr == 0)
                    throw new InputDataException("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être nul", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");

                if (aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr > 0)
                    throw new InputDataException("La différence nominale de température dans le réseau de distribution de groupe entre départ et retour ne doit pas être positif", aData_Gestion_Regulation_Distribution, "Delta_Theta_Em_Dim_Fr");
            }

            COMETH_Data_Gestion_Regulation_Groupe_Froid lRes = new COMETH_Data_Gestion_Regulation_Groupe_Froid();
            lRes.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            lRes.Gest_2nd_Fr = aData_Gestion_Regulation_Distribution.Gest_2nd_Fr;
            lRes.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution.Gest_Circ_2nd_Fr;
            lRes.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution.Mode_Reg_Debit_Fr;

            // The temperature not given by the mode is set to 100, e.g. a mode other than constant
            // return with supply 7 gives supply 7 and return 100.
            if (lRes.Gest_2nd_Fr != RT_Gest_2nd_Fr.Retour_Constant)
            {
                lRes.Theta_Ret_Dim = 100;
                lRes.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution.Theta_Dep_Dim_Fr;
            }
            else
            {
                lRes.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution.Theta_Ret_Dim_Fr;
                lRes.Theta_Dep_Dim = 100;
            }


            lRes.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution.Delta_Theta_Em_Dim_Fr;
            lRes.Qnom = aData_Gestion_Regulation_Distribution.Qnom_Fr;
            lRes.Q2nd_Resid = aData_Gestion_Regulation_Distribution.Q2nd_Resid;
            lRes.Index = aData_Gestion_Regulation_Distribution.Index;

            return lRes;
        }
        #endregion

        #region Gestion Régulation Distribution Intergroupe

        /// <summary>
        /// Builds the heating intergroup regulation record with the primary type mapped onto the
        /// secondary type enum.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Intergroupe_Chaud Convert_Data_Gestion_Regulation_Chaud(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution)
        {
            COMETH_Data_Gestion_Regulation_Intergroupe_Chaud lRes = new COMETH_Data_Gestion_Regulation_Intergroupe_Chaud();

            // Type_1 maps to Type_1 and both Type_2 and Aucun map to Type_2; any other value
            // leaves Type_Prim at its default.
            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                case RT_Type_Prim.Type_1:
                    lRes.Type_Prim = RT_Type_2nd.Type_1;
                    break;
                case RT_Type_Prim.Type_2:
                case RT_Type_Prim.Aucun:
                    lRes.Type_Prim = RT_Type_2nd.Type_2;
                    break;
            }
            lRes.Fonction_Prim = E_Fonction_Prim.Chaud;
            lRes.Gest_Circ_Prim = aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Ch;
            lRes.Index = aData_Gestion_Regulation_Distribution.Index;

            return lRes;
        }

        /// <summary>
        /// Cooling counterpart of the heating intergroup regulation converter, using the same type
        /// mapping and the cooling circulator management; Index is not copied here.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Intergroupe_Froid Convert_Data_Gestion_Regulation_Froid(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution)
        {
            COMETH_Data_Gestion_Regulation_Intergroupe_Froid lRes = new COMETH_Data_Gestion_Regulation_Intergroupe_Froid();

            switch (aData_Gestion_Regulation_Distribution.Type_Prim)
            {
                case RT_Type_Prim.Type_1:
                    lRes.Type_Prim = RT_Type_2nd.Type_1;
                    break;
                case RT_Type_Prim.Type_2:
                case RT_Type_Prim.Aucun:
                    lRes.Type_Prim = RT_Type_2nd.Type_2;
                    break;
            }
            // Marks the record as a cooling primary so it is not confused with the heating one
            // built from the same kind of mapping.
            lRes.Fonction_Prim = E_Fonction_Prim.Froid;
            lRes.Gest_Circ_Prim = aData_Gestion_Regulation_Distribution.Gest_Circ_Prim_Fr;

            return lRes;
        }
        #endregion
    }

}
