/*
 * Converts input mask, season and local-fan records into the computation-side data objects. The
 * main Convert_Data walks the input masks, dispatches each to a typed overload by runtime type and
 * deduplicates the results against a shared target collection through is_Exist. It then returns
 * the indices in input order. That target collection is shared state: callers pass the same
 * instance across calls so masks already added are reused. Outside Tic_ref mode, every mask is
 * first checked for an index clash with entries already in the collection.
 */
using COMETH;
using RT2012.Extensions.Enums;
namespace RT2012.Prepro_RT
{
    using COMETH.Moteur.Emi.Emetteur;
    using RT2012;
    using RT2012.Entree.Eex;
    using System;
    using System.Collections.Generic;

    internal partial class Prepro_RT
    {
        /// <summary>
        /// Returns one index for each input mask whose type matches a handled branch, in input
        /// order; a mask of any other type adds nothing. For example, two masks with equal content
        /// but different indices yield the stored index twice, with only one entry added.
        /// </summary>
        internal int[] Convert_Data(RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque_Collection aData_Masque_Collection, RT2012.Extensions.PlugOut.Data_Masque_Collection aRT_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta, E_Mode_de_calcul aE_Mode_de_calcul)
        {
            List<int> list = new List<int>();
            foreach (RT2012.Extensions.PlugOut.IRT_Data_Masque masque in (System.Collections.CollectionBase)aRT_Data_Masque_Collection)
            {
                // In Tic_ref mode the clash check and the horizontal and side-fin branches are
                // skipped, so only the far masks handled below are converted.
                if (aE_Mode_de_calcul != E_Mode_de_calcul.Tic_ref)
                {
                    // The clash check compares the raw Index against everything already collected,
                    // including entries from earlier calls, before any content comparison. In this
                    // mode a repeated index therefore throws even when the masks are identical.
                    foreach (RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque existing in aData_Masque_Collection)
                    {
                        if (existing.Index == masque.Index)
                        {
                            throw new RT_Data_Exception("Deux masques différents ne peuvent pas avoir le même index");
                        }
                    }
                    if (masque is RT_Data_Masque_Horizontal)
                    {
                        RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque item = this.Convert_Data((RT2012.Entree.Eex.RT_Data_Masque_Horizontal)masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                        // is_Exist returns -1 when no equal mask is stored; any other value is
                        // pushed as the index to reference.
                        int existing_Index = aData_Masque_Collection.is_Exist(item);
                        if (existing_Index != -1)
                        {
                            list.Add(existing_Index);
                        }
                        else
                        {
                            aData_Masque_Collection.Add(item);
                            // Writes the converted index onto the entry now last in the
                            // collection, so the stored entry and the returned index agree.
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = item.Index;
                            list.Add(item.Index);
                        }
                    }
                    else if (masque is RT_Data_Masque_Vert_Droite)
                    {
                        RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque item = this.Convert_Data((RT2012.Entree.Eex.RT_Data_Masque_Vert_Droite)masque);
                        int existing_Index = aData_Masque_Collection.is_Exist(item);
                        if (existing_Index != -1)
                        {
                            list.Add(existing_Index);
                        }
                        else
                        {
                            aData_Masque_Collection.Add(item);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = item.Index;
                            list.Add(item.Index);
                        }
                    }
                    else if (masque is RT_Data_Masque_Vert_Gauche)
                    {
                        RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque item = this.Convert_Data((RT2012.Entree.Eex.RT_Data_Masque_Vert_Gauche)masque);
                        int existing_Index = aData_Masque_Collection.is_Exist(item);
                        if (existing_Index != -1)
                        {
                            list.Add(existing_Index);
                        }
                        else
                        {
                            aData_Masque_Collection.Add(item);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = item.Index;
                            list.Add(item.Index);
                        }
                    }
                }
                // Far masks are handled in every calculation mode, unlike the branches above.
                if (masque is RT_Data_Masque_Lointain_Azimutal)
                {
                    RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque item = this.Convert_Data((RT2012.Entree.Eex.RT_Data_Masque_Lointain_Azimutal)masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                    int existing_Index = aData_Masque_Collection.is_Exist(item);
                    if (existing_Index != -1)
                    {
                        list.Add(existing_Index);
                    }
                    else
                    {
                        aData_Masque_Collection.Add(item);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = item.Index;
                        list.Add(item.Index);
                    }
                }
                else if (masque is RT_Data_Masque_Lointain_Vertical)
                {
                    RT2012.Extensions.PlugOut.NORBEMEX_Data_Masque item = this.Convert_Data((RT2012.Entree.Eex.RT_Data_Masque_Lointain_Vertical)masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                    int existing_Index = aData_Masque_Collection.is_Exist(item);
                    if (existing_Index != -1)
                    {
                        list.Add(existing_Index);
                    }
                    else
                    {
                        aData_Masque_Collection.Add(item);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = item.Index;
                        list.Add(item.Index);
                    }
                }
            }
            // Copies the collected indices into a plain array of the same length; an empty input
            // yields an empty array.
            int[] array = new int[list.Count];
            list.CopyTo(array);
            return array;
        }

        /// <summary>
        /// Copies the overhang geometry and index, and resolves the orientation id by passing
        /// aalpha and abeta with the candidate angle lists to Find_Orientation.
        /// </summary>
        internal COMETH_Data_Masque_Horizontal Convert_Data(RT_Data_Masque_Horizontal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Horizontal data = new COMETH_Data_Masque_Horizontal();
            data.Dhm = a_RT_Data_Masque.Dhm;
            data.Dhp = a_RT_Data_Masque.Dhp;
            data.Index = a_RT_Data_Masque.Index;
            data.hp_b = a_RT_Data_Masque.hp_b;
            data.Id_Ori = this.Find_Orientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return data;
        }

        internal COMETH_Data_Masque_Lointain_Azimutal Convert_Data(RT_Data_Masque_Lointain_Azimutal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Lointain_Azimutal data = new COMETH_Data_Masque_Lointain_Azimutal();
            // The yes/no enum becomes a bool; only Oui maps to true.
            data.Vegetation = a_RT_Data_Masque.Vegetation == RT2012.Extensions.RT_Oui_Non.Oui;
            data.Debut_Vegetation = a_RT_Data_Masque.Debut_Vegetation;
            data.Fin_Vegetation = a_RT_Data_Masque.Fin_Vegetation;
            // Builds a fixed grid of 19 azimuth values from -90 to 90 in steps of 10: i = 0 gives
            // -90, i = 9 gives 0 and i = 18 gives 90. Gamma is copied as given, with no check that
            // its length matches this grid.
            data.Az = new double[0x13];
            for (int i = 0; i < 0x13; i++)
            {
                data.Az[i] = -90 + (i * 10);
            }
            data.Gamma = a_RT_Data_Masque.Gamma;
            data.Index = a_RT_Data_Masque.Index;
            data.Id_Ori = this.Find_Orientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return data;
        }

        /// <summary>
        /// Copies distance and height, and resolves the orientation id the same way as the other
        /// oriented masks.
        /// </summary>
        internal COMETH_Data_Masque_Lointain_Vertical Convert_Data(RT_Data_Masque_Lointain_Vertical a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Lointain_Vertical data = new COMETH_Data_Masque_Lointain_Vertical();
            data.De = a_RT_Data_Masque.De;
            data.Hpe = a_RT_Data_Masque.Hpe;
            data.Index = a_RT_Data_Masque.Index;
            data.Id_Ori = this.Find_Orientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return data;
        }

        /// <summary>
        /// The right and left side-fin conversions take no orientation arguments, so their results
        /// carry no Id_Ori set here.
        /// </summary>
        internal COMETH_Data_Masque_Vert_Droite Convert_Data(RT_Data_Masque_Vert_Droite a_RT_Data_Masque)
        {
            COMETH_Data_Masque_Vert_Droite data = new COMETH_Data_Masque_Vert_Droite();
            data.Dpd = a_RT_Data_Masque.Dpd;
            data.Dvd = a_RT_Data_Masque.Dvd;
            data.Index = a_RT_Data_Masque.Index;
            data.lp_b = a_RT_Data_Masque.lp_b;
            return data;
        }

        internal COMETH_Data_Masque_Vert_Gauche Convert_Data(RT_Data_Masque_Vert_Gauche a_RT_Data_Masque)
        {
            COMETH_Data_Masque_Vert_Gauche data = new COMETH_Data_Masque_Vert_Gauche();
            data.Dpg = a_RT_Data_Masque.Dpg;
            data.Dvg = a_RT_Data_Masque.Dvg;
            data.Index = a_RT_Data_Masque.Index;
            data.lp_b = a_RT_Data_Masque.lp_b;
            return data;
        }

        /// <summary>
        /// Builds the season-grouping data as its Algo2012 subtype. Only the typology's usage and
        /// Nb_occ_ref are read; the remaining values are fixed constants.
        /// </summary>
        internal COMETH_Data_Saison Convert_Data(RT2012.Entree.Bat.RT_Data_Groupe aRT_Data_Groupe, RT2012.Typologie.Typologie_Base aTypologie, E_Classe_Altitude aAltitude)
        {
            COMETH_Data_Saison_Groupe_Algo2012 data = new COMETH_Data_Saison_Groupe_Algo2012();
            // cat_amb is 3 for the five listed residential or continuous-occupation usages and 1
            // for every other usage.
            data.cat_amb = (aTypologie.Usage == RT2012.Extensions.RT_Usage.Maison_individuelle) || ((((aTypologie.Usage == RT2012.Extensions.RT_Usage.Residentiel_collectif) || (aTypologie.Usage == RT2012.Extensions.RT_Usage.Residence_Etudiante)) || (aTypologie.Usage == RT2012.Extensions.RT_Usage.Occupation_Continue)) || (aTypologie.Usage == RT2012.Extensions.RT_Usage.Residence_medicalisee)) ? 3 : 1;
            data.seuil_debut_ch = 40.0;
            data.seuil_debut_fr = 40.0;
            data.seuil_fin_ch = 2.0;
            data.seuil_fin_fr = 2.0;
            data.Seuil_nb_redemarrage = 1;
            data.Nb_occ_ref = aTypologie.Nb_occ_ref;
            return data;
        }

        /// <summary>
        /// Maps one emitter's fan settings into local-fan data. Input settings are validated first,
        /// and the recirculation flows are converted by dividing them by 3600.
        /// </summary>
        private COMETH_Data_Ventilateur_Local Convert_Data_Ventilateur_Local(RT2012.Entree.Emi.RT_Data_Emetteur aRT_Data_Emetteur)
        {
            double secondes_Par_Heure = 3600.0;
            COMETH_Data_Ventilateur_Local data = new COMETH_Data_Ventilateur_Local();
            // The management enum is stored as its underlying integer value.
            data.Gest_vcv = (int)aRT_Data_Emetteur.Gest_vcv;
            // Rejects the super-low-speed option when fan management is the automatic mode that
            // stops the fans completely. The exception names the emitter and the I_spv field.
            if ((aRT_Data_Emetteur.Gest_vcv == RT2012.Entree.Emi.E_Gestion_Ventilation.Regulation_Automatique_Permettant_Un_Arrêt_Total_Des_Ventilateurs_Lorsque_La_Température_De_Consigne_Est_Atteinte) && (aRT_Data_Emetteur.I_spv == RT2012.Extensions.RT_Oui_Non.Oui))
            {
                throw new RT_Data_Exception("En mode automatique avec sonde déportée, la super petite vitesse est interdite.", aRT_Data_Emetteur, "I_spv");
            }
            data.I_spv = aRT_Data_Emetteur.I_spv == RT2012.Extensions.RT_Oui_Non.Oui;
            data.P_VCV_gv = aRT_Data_Emetteur.P_VCV_gv;
            data.P_VCV_mv = aRT_Data_Emetteur.P_VCV_mv;
            data.P_VCV_pv = aRT_Data_Emetteur.P_VCV_pv;
            data.P_VCV_spv = aRT_Data_Emetteur.P_VCV_spv;
            // The speed-switch thresholds are fixed at +20 for heating and -20 for cooling rather
            // than taken from the input.
            data.Seuil_VCV_pvmv_ch = 20.0;
            data.Seuil_VCV_pvmv_fr = -20.0;
            data.Id_Em = aRT_Data_Emetteur.Index;
            // Each flow is divided by the seconds in an hour, so an input of 360 becomes 0.1.
            data.Q_v_recirc_GV = aRT_Data_Emetteur.Q_v_recirc_GV / secondes_Par_Heure;
            data.Q_v_recirc_MV = aRT_Data_Emetteur.Q_v_recirc_MV / secondes_Par_Heure;
            data.Q_v_recirc_PV = aRT_Data_Emetteur.Q_v_recirc_PV / secondes_Par_Heure;
            // Cast between enums by underlying value, so both enums must keep matching numeric
            // values.
            data.Id_Regul_Batt = (E_Regul_Batt_Refroidissement)aRT_Data_Emetteur.Id_Regul_Batt;
            // The coil design temperature and FB_batt are fixed constants, not read from the
            // emitter.
            data.Theta_batt_dim = 9.0;
            data.FB_batt = 0.8;
            return data;
        }
    }
}
