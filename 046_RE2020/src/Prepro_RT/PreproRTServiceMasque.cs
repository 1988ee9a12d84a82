/*
 * Converts input mask records into calculation-side mask objects, adds new ones to a shared output
 * collection and returns the index that each handled input maps to, in input order.
 * Convert_Data_Masque dispatches on each input's runtime type to one of five converters. The
 * horizontal, right and left vertical converters run only outside SIMPLIFIEE_V2020 mode; the two
 * distant ones run in every mode. An equivalent mask already in the output collection is reused
 * through is_Exist instead of being added again. The horizontal and both distant converters also
 * resolve an orientation id from the alpha and beta angles; the right and left vertical converters
 * do not.
 */
using COMETH.Data.Entree.Eex.Data_Masque;
using RE2020.Entree.Eex;
using RE2020.Extensions;
using RE2020.Extensions.Base;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugIn.Eex.COMETH;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.PlugOut.Chauffage;
using RE2020.Extensions.PlugOut.Data_local;
using RE2020.Extensions.PlugOut.Eau_Chaude_Sanitaire;
using RE2020.Extensions.PlugOut.Eau_chaude_sanitaire;
using RE2020.Extensions.PlugOut.Eex;
using RE2020.Extensions.PlugOut.Eex.Gaines_Ventilation;
using RE2020.Extensions.PlugOut.Eex.Masques;
using RE2020.Extensions.PlugOut.production_Pv;
using RE2020.Extensions.PlugOut.production_PvModel;
using RE2020.Extensions.PlugOut.prod_Elec;
using RE2020.Extensions.PlugOut.prod_elec;
using RE2020.Extensions.PlugOut.systeme_solaire_combine;
using RE2020.Extensions.PlugOut.Systeme_Thermo;
using RE2020.Extensions.PlugOut.warmup;
using RE2020.Meteo;
using RE2020.Res;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RE2020.Prepro_RT
{
    class PreproRTServiceMasque
    {
        /// <summary>
        /// aData_Masque_Collection is both read and appended to, so calling this for several inputs
        /// in turn grows one shared collection. The returned array has one entry per input of a
        /// handled type. In SIMPLIFIEE_V2020 mode, horizontal and vertical right or left inputs add
        /// nothing, so the array can be shorter than the input collection.
        /// </summary>
        internal Int32[] Convert_Data_Masque(NORBEMEX_Data_Masque_Collection aData_Masque_Collection, Data_Masque_Collection aRT_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta, 
            E_Mode_de_calcul aE_Mode_de_calcul)
        {
            List<Int32> ltempo = new List<Int32>();
            // An input of a type none of the branches below match is skipped silently and adds no
            // entry to the result.
            foreach (IRT_Data_Masque _IRT_DataMasque in aRT_Data_Masque_Collection)
            {
                NORBEMEX_Data_Masque iData_Masque_temp;
                // Outside the simplified mode, the duplicate-index check below runs before the
                // type branches. It therefore also applies to distant masks, which are handled
                // after this block.
                if (aE_Mode_de_calcul != E_Mode_de_calcul.SIMPLIFIEE_V2020)
                {
                    // Compares the input's Index with every entry already in the output
                    // collection, including entries added earlier in this same call. A clash stops
                    // the whole conversion with InputDataException.
                    foreach (NORBEMEX_Data_Masque iData_Masque in aData_Masque_Collection)
                    {
                        if (iData_Masque.Index == _IRT_DataMasque.Index)
                            throw new InputDataException("Deux masques différents ne peuvent pas avoir le même index");
                    }

                    if (_IRT_DataMasque is RT_Data_Masque_Horizontal)
                    {
                        iData_Masque_temp = Convert_Data_Masque_Horizontal((RT_Data_Masque_Horizontal)_IRT_DataMasque, aCollect_Ori_Alpha,
                            aCollect_Ori_Beta, aalpha, abeta);

                        // is_Exist returns -1 when no matching mask is stored. Any other value is
                        // taken as the index to reuse, and nothing is added.
                        int itempo = aData_Masque_Collection.is_Exist(iData_Masque_temp);
                        if (itempo != -1)
                        {
                            ltempo.Add(itempo);
                        }
                        else
                        {
                            // The cast restores the concrete type that
                            // Convert_Data_Masque_Horizontal returned, so it cannot fail here.
                            aData_Masque_Collection.Add((COMETH_Data_Masque_Horizontal)iData_Masque_temp);
                            // Writes the source Index onto the entry that Add just placed at the
                            // end, so the stored entry and the returned index agree.
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = iData_Masque_temp.Index;
                            ltempo.Add(iData_Masque_temp.Index);
                        }
                    }
                    else if (_IRT_DataMasque is RT_Data_Masque_Vert_Droite)
                    {
                        iData_Masque_temp = Convert_Data_Masque_Vert_Droite((RT_Data_Masque_Vert_Droite)_IRT_DataMasque);

                        int itempo = aData_Masque_Collection.is_Exist(iData_Masque_temp);
                        if (itempo != -1)
                        {
                            ltempo.Add(itempo);
                        }
                        else
                        {
                            aData_Masque_Collection.Add((COMETH_Data_Masque_Vert_Droite)iData_Masque_temp);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = iData_Masque_temp.Index;
                            ltempo.Add(iData_Masque_temp.Index);
                        }
                    }
                    else if (_IRT_DataMasque is RT_Data_Masque_Vert_Gauche)
                    {
                        iData_Masque_temp = Convert_Data_Masque_Vert_Gauche((RT_Data_Masque_Vert_Gauche)_IRT_DataMasque);

                        int itempo = aData_Masque_Collection.is_Exist(iData_Masque_temp);
                        if (itempo != -1)
                        {
                            ltempo.Add(itempo);
                        }
                        else
                        {
                            aData_Masque_Collection.Add((COMETH_Data_Masque_Vert_Gauche)iData_Masque_temp);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = iData_Masque_temp.Index;
                            ltempo.Add(iData_Masque_temp.Index);
                        }
                    }
                }

                // These two distant-mask branches sit outside the mode test and are taken in
                // SIMPLIFIEE_V2020 mode as well. The store-or-reuse logic is the same as for the
                // other types.
                if (_IRT_DataMasque is RT_Data_Masque_Lointain_Azimutal)
                {
                    iData_Masque_temp = Convert_Data_Masque_Lointain_Azimutal((RT_Data_Masque_Lointain_Azimutal)_IRT_DataMasque, aCollect_Ori_Alpha,
                        aCollect_Ori_Beta, aalpha, abeta);

                    int itempo = aData_Masque_Collection.is_Exist(iData_Masque_temp);
                    if (itempo != -1)
                    {
                        ltempo.Add(itempo);
                    }
                    else
                    {
                        aData_Masque_Collection.Add((COMETH_Data_Masque_Lointain_Azimutal)iData_Masque_temp);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = iData_Masque_temp.Index;
                        ltempo.Add(iData_Masque_temp.Index);
                    }

                }
                else if (_IRT_DataMasque is RT_Data_Masque_Lointain_Vertical)
                {
                    iData_Masque_temp = Convert_Data_Masque_Lointain_Vertical((RT_Data_Masque_Lointain_Vertical)_IRT_DataMasque, aCollect_Ori_Alpha,
                        aCollect_Ori_Beta, aalpha, abeta);

                    int itempo = aData_Masque_Collection.is_Exist(iData_Masque_temp);
                    if (itempo != -1)
                    {
                        ltempo.Add(itempo);
                    }
                    else
                    {
                        aData_Masque_Collection.Add((COMETH_Data_Masque_Lointain_Vertical)iData_Masque_temp);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = iData_Masque_temp.Index;
                        ltempo.Add(iData_Masque_temp.Index);
                    }
                }
                
               
            }
            // Copies the collected indices into an array of exactly their count, keeping input
            // order.
            Int32[] result = new Int32[ltempo.Count];
            ltempo.CopyTo(result);
            return result;
        }
        /// <summary>
        /// Copies the Dhm, Dhp and hp_b values and the Index across unchanged. Only the orientation
        /// id is computed.
        /// </summary>
        internal COMETH_Data_Masque_Horizontal Convert_Data_Masque_Horizontal(RT_Data_Masque_Horizontal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Horizontal rData_Masque = new COMETH_Data_Masque_Horizontal();
            rData_Masque.Dhm = a_RT_Data_Masque.Dhm;
            rData_Masque.Dhp = a_RT_Data_Masque.Dhp;
            rData_Masque.Index = a_RT_Data_Masque.Index;
            rData_Masque.hp_b = a_RT_Data_Masque.hp_b;
            // The orientation is looked up from the given alpha and beta among the candidate
            // orientation angle lists, through a fresh Outils_Data instance.
            rData_Masque.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return rData_Masque;
        }

        /// <summary>
        /// Builds the angle table itself from fixed steps, but takes the Gamma heights from the
        /// input after checking their count.
        /// </summary>
        internal COMETH_Data_Masque_Lointain_Azimutal Convert_Data_Masque_Lointain_Azimutal(RT_Data_Masque_Lointain_Azimutal a_RT_Data_Masque,
                   List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Lointain_Azimutal rData_Masque = new COMETH_Data_Masque_Lointain_Azimutal();
            // Vegetation becomes true only when the input says Oui; any other value gives false.
            rData_Masque.Vegetation = a_RT_Data_Masque.Vegetation == RT_Oui_Non.Oui;
            rData_Masque.Debut_Vegetation = a_RT_Data_Masque.Debut_Vegetation;
            rData_Masque.Fin_Vegetation = a_RT_Data_Masque.Fin_Vegetation;
            // The 37 azimuths bound 36 sectors of 10°: i = 0 gives -180, i = 18 gives 0 and i = 36
            // gives 180.
            rData_Masque.Az = new double[37];
                for (int i = 0; i < 37; i++)
                {
                    rData_Masque.Az[i] = i * 10 - 180;
                }
            // Only the first dimension of Gamma is checked: it must hold 36 values, one per 10°
            // sector between consecutive Az entries. Any other length throws InputDataException
            // naming the Gamma field of the input.
            if (a_RT_Data_Masque.Gamma.GetLength(0) != 36)
                throw new InputDataException("Masque lointain azimutal: le tableau des hauteurs angulaires du masque Gamma doit contenir exactement 36 valeurs, soit une pour chaque tranche de 10° d'angle d'horizon. Modifier la saisie. ", a_RT_Data_Masque, nameof(RT_Data_Masque_Lointain_Azimutal.Gamma));
            rData_Masque.Gamma = a_RT_Data_Masque.Gamma;
            rData_Masque.Index = a_RT_Data_Masque.Index;
            rData_Masque.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return rData_Masque;
        }

        /// <summary>
        /// Copies De, Hpe and Index, and resolves the orientation id the same way as the horizontal
        /// and azimuthal converters.
        /// </summary>
        internal COMETH_Data_Masque_Lointain_Vertical Convert_Data_Masque_Lointain_Vertical(RT_Data_Masque_Lointain_Vertical a_RT_Data_Masque,
          List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Lointain_Vertical rData_Masque = new COMETH_Data_Masque_Lointain_Vertical();
            rData_Masque.De = a_RT_Data_Masque.De;
            rData_Masque.Hpe = a_RT_Data_Masque.Hpe;
            rData_Masque.Index = a_RT_Data_Masque.Index;
            rData_Masque.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return rData_Masque;
        }

        /// <summary>
        /// Only copies the Dpd, Dvd and lp_b values and the Index across. No orientation id is set
        /// on this type.
        /// </summary>
        internal COMETH_Data_Masque_Vert_Droite Convert_Data_Masque_Vert_Droite(RT_Data_Masque_Vert_Droite a_RT_Data_Masque)
        {
            COMETH_Data_Masque_Vert_Droite rData_Masque = new COMETH_Data_Masque_Vert_Droite();
            rData_Masque.Dpd = a_RT_Data_Masque.Dpd;
            rData_Masque.Dvd = a_RT_Data_Masque.Dvd;
            rData_Masque.Index = a_RT_Data_Masque.Index;
            rData_Masque.lp_b = a_RT_Data_Masque.lp_b;
            return rData_Masque;
        }

        /// <summary>
        /// Mirrors the right-side converter with the Dpg and Dvg values. As there, no orientation
        /// id is set.
        /// </summary>
        internal COMETH_Data_Masque_Vert_Gauche Convert_Data_Masque_Vert_Gauche(RT_Data_Masque_Vert_Gauche a_RT_Data_Masque)
        {
            COMETH_Data_Masque_Vert_Gauche rData_Masque = new COMETH_Data_Masque_Vert_Gauche();
            rData_Masque.Dpg = a_RT_Data_Masque.Dpg;
            rData_Masque.Dvg = a_RT_Data_Masque.Dvg;
            rData_Masque.Index = a_RT_Data_Masque.Index;
            rData_Masque.lp_b = a_RT_Data_Masque.lp_b;
            return rData_Masque;
        }
    }
}
