/*
 * Converts the masks attached to one RT2012 element into their COMETH counterparts and records
 * them in a shared COMETH mask collection. Convert_Data_Masque walks the RT masks in order, picks
 * a per-type converter, and either reuses an equal entry already in the collection or appends the
 * new one. It returns the resulting indices in the same order. Horizontal and far masks are tied
 * to the orientation found from the element's alpha and beta angles. Side masks copy their fields
 * only.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions ;
using RT2012.Extensions.Enums;
using RT2012.Entree.Eex ;
using RT2012.Extensions.Base;
using RT2012.Extensions.PlugOut;
using COMETH;

namespace RT2012.Prepro_RT 
{
    /**
   * \ingroup FACADES
   * \ingroup FAC_PRERT
   * \brief Classe permettant de effectuer les conversions entre les données du format
   *  RT2012 et celles du format COMETH.
   * \date 05/01/2011
   * \version 8.1
   */
    internal class PreproRTServiceMasque
    {
        #region Fonction de conversion : masque ======================================================
        /**
        * /brief Conversion du tableau de masque au format COMETH.
        * /param aData_Masque_Collection, aRT_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta, aE_Mode_de_calcul.
        * /return Index de donnee masque.
         */
        internal int[] Convert_Data_Masque(NORBEMEX_Data_Masque_Collection aData_Masque_Collection,
                                              Data_Masque_Collection aRT_Data_Masque_Collection,
                                              List<double> aCollect_Ori_Alpha,
                                              List<double> aCollect_Ori_Beta,
                                              double aalpha, double abeta,
                                              E_Mode_de_calcul aE_Mode_de_calcul)
        {
            // Collects one index per converted mask, in the order the RT masks are read. Masks of
            // an unrecognised type add nothing, so the returned array can be shorter than the
            // input, and empty when the input is empty.
            List<int> wData_Index = new List<int>();

            // Two independent tests run on each mask: one for the near masks (horizontal, right
            // and left side), skipped in CalculE_CE1, and one for the far masks (azimuthal and
            // vertical), run in every mode.
            foreach (IRT_Data_Masque wData in aRT_Data_Masque_Collection)
            {
                // Left unassigned here because each branch below assigns it just before use.
                NORBEMEX_Data_Masque wData_Masque;

                //On ne rajoute pas de masque si on est en Cs_Installation (l'air intérieur étant imposé, le calcul n'a pas d'importance)
                if (aE_Mode_de_calcul != E_Mode_de_calcul.CalculE_CE1)
                {
                    //Contrôle 
                    foreach (NORBEMEX_Data_Masque wData_Mas in aData_Masque_Collection)
                        if (wData_Mas.Index == wData.Index) 
                            throw new InputDataException("Deux masques différents ne peuvent pas avoir le même index");

                    //Masque horizontal
                    if (wData is RT_Data_Masque_Horizontal )
                    {
                        // The orientation depends on the element's aalpha and abeta, not on the
                        // mask, so every horizontal and far mask from one call gets the same
                        // Id_Ori.
                        wData_Masque = Convert_Data_Masque_Horizontal((RT_Data_Masque_Horizontal )wData, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                        // A result other than -1 is taken as the index of an equal mask already
                        // stored. That index is recorded and nothing is added, so identical masks
                        // shared by several elements are stored once.
                        int wIndex = aData_Masque_Collection.is_Exist(wData_Masque);
                        if (wIndex != -1)
                            wData_Index.Add(wIndex);
                        else
                        {
                            // A new mask is appended and its own RT index is returned. The
                            // returned values therefore mix reused collection results and RT
                            // indices.
                            aData_Masque_Collection.Add(wData_Masque);
                            // Rewrites the Index of the entry just appended with the RT index, so
                            // the stored entry carries that value whatever Add did to it.
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = wData_Masque.Index;
                            wData_Index.Add(wData_Masque.Index);
                        }
                    }
                    //Masque vertical droit
                    else if (wData is RT_Data_Masque_Vert_Droite)
                    {
                        // Right side masks have no orientation, so only the mask itself is passed.
                        wData_Masque = Convert_Data_Masque_Vert_Droite((RT_Data_Masque_Vert_Droite)wData);
                        int wIndex = aData_Masque_Collection.is_Exist(wData_Masque);
                        if (wIndex != -1)
                            wData_Index.Add(wIndex);
                        else
                        {
                            aData_Masque_Collection.Add(wData_Masque);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = wData_Masque.Index;
                            wData_Index.Add(wData_Masque.Index);
                        }
                    }
                    //Masque vertical gauche
                    else if (wData is RT_Data_Masque_Vert_Gauche)
                    {
                        // Left side masks follow the same path as right side masks, with the
                        // left-hand fields.
                        wData_Masque = Convert_Data_Masque_Vert_Gauche((RT_Data_Masque_Vert_Gauche)wData);
                        int wIndex = aData_Masque_Collection.is_Exist(wData_Masque);
                        if (wIndex != -1)
                            wData_Index.Add(wIndex);
                        else
                        {
                            aData_Masque_Collection.Add(wData_Masque);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = wData_Masque.Index;
                            wData_Index.Add(wData_Masque.Index);
                        }
                    }
                }

                //Masque lointain azimutal
                if (wData is RT_Data_Masque_Lointain_Azimutal)
                {
                    // Far masks skip the duplicate-index check above. This lets them be added in
                    // CalculE_CE1 even when their index is already used in the collection.
                    wData_Masque = Convert_Data_Masque_Lointain_Azimutal((RT_Data_Masque_Lointain_Azimutal)wData, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                    int wIndex = aData_Masque_Collection.is_Exist(wData_Masque);
                    if (wIndex != -1)
                        wData_Index.Add(wIndex);
                    else
                    {
                        aData_Masque_Collection.Add(wData_Masque);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = wData_Masque.Index;
                        wData_Index.Add(wData_Masque.Index);
                    }
                }
                //Masque lointain vertical
                else if (wData is RT_Data_Masque_Lointain_Vertical)
                {
                    // Same reuse-or-append handling as the azimuthal far mask, with the far
                    // vertical fields.
                    wData_Masque = Convert_Data_Masque_Lointain_Vertical((RT_Data_Masque_Lointain_Vertical)wData, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                    int wIndex = aData_Masque_Collection.is_Exist(wData_Masque);
                    if (wIndex != -1)
                        wData_Index.Add(wIndex);
                    else
                    {
                        aData_Masque_Collection.Add(wData_Masque);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = wData_Masque.Index;
                        wData_Index.Add(wData_Masque.Index);
                    }
                }
            }

            //Output du tableau
            int[] woTab_Index = new int[wData_Index.Count];
            // Copies the list into a fixed array for the caller. An empty list yields a
            // zero-length array, not null.
            wData_Index.CopyTo(woTab_Index); 
            return woTab_Index;
        }

        /// <summary>
        /// Copies the two distances, the index and hp_b unchanged from the RT mask, then adds the
        /// orientation id looked up from the element angles.
        /// </summary>
        internal COMETH_Data_Masque_Horizontal Convert_Data_Masque_Horizontal(RT_Data_Masque_Horizontal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Horizontal wData_Masque_HOR = new COMETH_Data_Masque_Horizontal();
            wData_Masque_HOR.Dhm = a_RT_Data_Masque.Dhm;
            wData_Masque_HOR.Dhp = a_RT_Data_Masque.Dhp;
            wData_Masque_HOR.Index = a_RT_Data_Masque.Index;
            wData_Masque_HOR.hp_b = a_RT_Data_Masque.hp_b;
            // A new Outils_Data is created for each lookup. The id comes from matching aalpha and
            // abeta against the parallel alpha and beta orientation lists.
            wData_Masque_HOR.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return wData_Masque_HOR;
        }

        /// <summary>
        /// Builds a far azimuthal mask: vegetation flag and period, a fixed azimuth grid, the Gamma
        /// values, the index and the orientation id.
        /// </summary>
        internal COMETH_Data_Masque_Lointain_Azimutal Convert_Data_Masque_Lointain_Azimutal(RT_Data_Masque_Lointain_Azimutal a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Lointain_Azimutal wData_Masque_LOI = new COMETH_Data_Masque_Lointain_Azimutal();
            // The RT yes/no value becomes a boolean that is true only for Oui. Every other value
            // gives false.
            wData_Masque_LOI.Vegetation = (a_RT_Data_Masque.Vegetation == RT_Oui_Non.Oui);
            wData_Masque_LOI.Debut_Vegetation = a_RT_Data_Masque.Debut_Vegetation;
            wData_Masque_LOI.Fin_Vegetation = a_RT_Data_Masque.Fin_Vegetation;

            // The azimuth grid is fixed at 19 points, independent of the RT data.
            wData_Masque_LOI.Az = new double[19];
            for (int pck = 0; pck < 19; ++pck)
            {
                // Steps of 10 degrees from -90 to +90. For example, pck 0 gives -90, pck 9 gives 0
                // and pck 18 gives 90.
                wData_Masque_LOI.Az[pck] = pck * 10 - 90;
            }
            // Gamma is copied as given, with no check of its length against the 19-point grid.
            wData_Masque_LOI.Gamma = a_RT_Data_Masque.Gamma;
            wData_Masque_LOI.Index = a_RT_Data_Masque.Index;
            wData_Masque_LOI.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return wData_Masque_LOI;
        }

        /// <summary>
        /// Builds a far vertical mask by copying De, Hpe and the index, then adding the orientation
        /// id from the element angles.
        /// </summary>
        internal COMETH_Data_Masque_Lointain_Vertical Convert_Data_Masque_Lointain_Vertical(RT_Data_Masque_Lointain_Vertical a_RT_Data_Masque, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, double aalpha, double abeta)
        {
            COMETH_Data_Masque_Lointain_Vertical wData_Masque_LVE = new COMETH_Data_Masque_Lointain_Vertical();
            wData_Masque_LVE.De = a_RT_Data_Masque.De;
            wData_Masque_LVE.Hpe = a_RT_Data_Masque.Hpe;
            wData_Masque_LVE.Index = a_RT_Data_Masque.Index;
            wData_Masque_LVE.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            return wData_Masque_LVE;
        }

        /// <summary>
        /// Builds a right side mask by copying Dpd, Dvd, the index and lp_b. No orientation is set.
        /// </summary>
        internal COMETH_Data_Masque_Vert_Droite Convert_Data_Masque_Vert_Droite(RT_Data_Masque_Vert_Droite a_RT_Data_Masque)
        {
            COMETH_Data_Masque_Vert_Droite wData_Masque_VER = new COMETH_Data_Masque_Vert_Droite();
            wData_Masque_VER.Dpd = a_RT_Data_Masque.Dpd;
            wData_Masque_VER.Dvd = a_RT_Data_Masque.Dvd;
            wData_Masque_VER.Index = a_RT_Data_Masque.Index;
            wData_Masque_VER.lp_b = a_RT_Data_Masque.lp_b;
            return wData_Masque_VER;
        }

        /// <summary>
        /// Builds a left side mask by copying Dpg, Dvg, the index and lp_b, the mirror of the
        /// right-side converter.
        /// </summary>
        internal COMETH_Data_Masque_Vert_Gauche Convert_Data_Masque_Vert_Gauche(RT_Data_Masque_Vert_Gauche a_RT_Data_Masque)
        {
            COMETH_Data_Masque_Vert_Gauche wData_Masque_VEG = new COMETH_Data_Masque_Vert_Gauche();
            wData_Masque_VEG.Dpg = a_RT_Data_Masque.Dpg;
            wData_Masque_VEG.Dvg = a_RT_Data_Masque.Dvg;
            wData_Masque_VEG.Index = a_RT_Data_Masque.Index;
            wData_Masque_VEG.lp_b = a_RT_Data_Masque.lp_b;
            return wData_Masque_VEG;
        }
        #endregion
    }
}
