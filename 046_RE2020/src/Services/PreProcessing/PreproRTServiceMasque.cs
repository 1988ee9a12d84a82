/*
 * Translates the input mask descriptions into calculation-side mask objects and merges them into a
 * shared mask collection. It returns the indices that the masks map to. Convert_Data_Masque walks
 * the input masks in order and sends each, by runtime type, to one of the five converters. It then
 * asks the collection through is_Exist whether an equivalent entry is already present before
 * appending a new one. Horizontal and far masks get an orientation looked up from the alpha and
 * beta angles in the supplied orientation lists; left and right side masks carry none. The target
 * collection is changed in place, so its contents after a call depend on every earlier call that
 * filled it.
 */
using System;
using System.Collections.Generic;
using System.Linq;


using RE2020.Core;


/// <summary>
/// Classe d' utilitaire de service utilisée pour la méthode de preprocessing des masques.
/// </summary>
namespace RE2020.Services.PreProcessing
{
    internal class PreproRTServiceMasque
    {

        /// <summary>
        /// Returns one entry per input mask of a handled type, in input order. Each entry is either
        /// the value is_Exist reports for an equivalent existing entry, or the mask's own Index
        /// after it is appended. In Th_ERef mode only far masks (azimuthal and vertical) are
        /// converted; horizontal and side masks are skipped, and so is the duplicate-index check.
        /// An input mask of any other type adds nothing, so the result can be shorter than the
        /// input.
        /// </summary>
        internal int[] Convert_Data_Masque(NORBEMEX_Data_Masque_Collection aData_Masque_Collection,
                                               Data_Masque_Collection aRT_Data_Masque_Collection,
                                               List<double> aCollect_Ori_Alpha,
                                               List<double> aCollect_Ori_Beta,
                                               double aalpha,
                                               double abeta,
                                               E_Mode_de_calcul aE_Mode_de_calcul)
        {
            List<int> anIdx = new List<int>();

            int[] aIndexTable;

            foreach (IRT_Data_Masque anIRT_Data_Masque in aRT_Data_Masque_Collection)
            {
                NORBEMEX_Data_Masque anIData_Masque;

                if (aE_Mode_de_calcul != E_Mode_de_calcul.Th_ERef)
                {
                    // Before conversion, the incoming mask's Index is compared with every entry
                    // already in the collection, including entries appended earlier in this same
                    // loop. Any match aborts the whole call with an InputDataException, and masks
                    // appended before the failure stay in the collection.
                    foreach (NORBEMEX_Data_Masque aData in aData_Masque_Collection)  // Deux masques différents ne peuvent pas avoir le même index
                    {
                        if (aData.Index == anIRT_Data_Masque.Index)
                        {
                            throw new InputDataException("Deux masques différents ne peuvent pas avoir le même index");
                        }
                    }


                    if (anIRT_Data_Masque is RT_Data_Masque_Horizontal)
                    {
                        // The orientation lookup uses the alpha and beta angles passed to this
                        // method, not anything stored in the mask itself.
                        anIData_Masque = Convert_Data_Masque_Horizontal((RT_Data_Masque_Horizontal)anIRT_Data_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                        int anIndex = aData_Masque_Collection.is_Exist(anIData_Masque);

                        if (anIndex != -1)
                        {
                            anIdx.Add(anIndex);
                        }
                        else
                        {
                            // The appended entry is given the mask's own Index, and that Index is
                            // what gets recorded. For new entries, callers therefore see the input
                            // numbering rather than the position in the collection.
                            aData_Masque_Collection.Add(anIData_Masque as COMETH_Data_Masque_Horizontal);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = anIData_Masque.Index;
                            anIdx.Add(anIData_Masque.Index);
                        }
                    }
                    else if (anIRT_Data_Masque is RT_Data_Masque_Vert_Droite)
                    {
                        // Right and left side masks are converted without orientation arguments
                        // and then follow the same lookup-or-append pattern.
                        anIData_Masque = Convert_Data_Masque_Vert_Droite((RT_Data_Masque_Vert_Droite)anIRT_Data_Masque);
                        int anIndex = aData_Masque_Collection.is_Exist(anIData_Masque);

                        if (anIndex != -1)
                        {
                            anIdx.Add(anIndex);
                        }
                        else
                        {
                            aData_Masque_Collection.Add(anIData_Masque as COMETH_Data_Masque_Vert_Droite);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = anIData_Masque.Index;
                            anIdx.Add(anIData_Masque.Index);
                        }
                    }
                    else if (anIRT_Data_Masque is RT_Data_Masque_Vert_Gauche)
                    {
                        anIData_Masque = Convert_Data_Masque_Vert_Gauche((RT_Data_Masque_Vert_Gauche)anIRT_Data_Masque);

                        int anIndex = aData_Masque_Collection.is_Exist(anIData_Masque);

                        if (anIndex != -1)
                        {
                            anIdx.Add(anIndex);
                        }
                        else
                        {
                            aData_Masque_Collection.Add(anIData_Masque as COMETH_Data_Masque_Vert_Gauche);
                            aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = anIData_Masque.Index;
                            anIdx.Add(anIData_Masque.Index);
                        }
                    }


                }

                // This branch sits outside the mode test, so far masks are converted and merged in
                // every calculation mode, including Th_ERef.
                if (anIRT_Data_Masque is RT_Data_Masque_Lointain_Azimutal)
                {
                    anIData_Masque = Convert_Data_Masque_Lointain_Azimutal((RT_Data_Masque_Lointain_Azimutal)anIRT_Data_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);

                    int anIndex = aData_Masque_Collection.is_Exist(anIData_Masque);

                    if (anIndex != -1)
                    {
                        anIdx.Add(anIndex);
                    }
                    else
                    {
                        aData_Masque_Collection.Add(anIData_Masque as COMETH_Data_Masque_Lointain_Azimutal);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = anIData_Masque.Index;
                        anIdx.Add(anIData_Masque.Index);
                    }
                }
                else if (anIRT_Data_Masque is RT_Data_Masque_Lointain_Vertical)
                {
                    anIData_Masque = Convert_Data_Masque_Lointain_Vertical((RT_Data_Masque_Lointain_Vertical)anIRT_Data_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aalpha, abeta);
                    int anIndex = aData_Masque_Collection.is_Exist(anIData_Masque);

                    if (anIndex != -1)
                    {
                        anIdx.Add(anIndex);
                    }
                    else
                    {
                        aData_Masque_Collection.Add(anIData_Masque as COMETH_Data_Masque_Lointain_Vertical);
                        aData_Masque_Collection[aData_Masque_Collection.Count - 1].Index = anIData_Masque.Index;
                        anIdx.Add(anIData_Masque.Index);
                    }
                }
            }
            // The collected indices are copied into a fixed array. When no mask is convertible,
            // the result is an empty array rather than null.
            aIndexTable = new int[anIdx.Count];
            anIdx.CopyTo(aIndexTable);

            return aIndexTable;
        }

        internal COMETH_Data_Masque_Horizontal Convert_Data_Masque_Horizontal(RT_Data_Masque_Horizontal a_RT_Data_Masque,
                                                                              List<double> aCollect_Ori_Alpha,
                                                                              List<double> aCollect_Ori_Beta,
                                                                              double aalpha,
                                                                              double abeta)
        {
            


            // Fields are copied one to one. Id_Ori comes from a fresh Outils_Data lookup of aalpha
            // and abeta against the two orientation lists, the same lookup the far-mask converters
            // use.
            COMETH_Data_Masque_Horizontal anOut = new COMETH_Data_Masque_Horizontal()
            {
                Dhm = a_RT_Data_Masque.Dhm,
                Dhp = a_RT_Data_Masque.Dhp,
                Index = a_RT_Data_Masque.Index,
                hp_b = a_RT_Data_Masque.hp_b,
                Id_Ori = new Outils_Data().FindOrientation(aalpha,
                                                           abeta,
                                                           aCollect_Ori_Alpha,
                                                           aCollect_Ori_Beta)
            };

            return anOut;
        }

        internal COMETH_Data_Masque_Lointain_Azimutal Convert_Data_Masque_Lointain_Azimutal(RT_Data_Masque_Lointain_Azimutal a_RT_Data_Masque,
                                                                                            List<double> aCollect_Ori_Alpha,
                                                                                            List<double> aCollect_Ori_Beta,
                                                                                            double aalpha,
                                                                                            double abeta)
        {
            COMETH_Data_Masque_Lointain_Azimutal anOut = new COMETH_Data_Masque_Lointain_Azimutal();

            // Vegetation becomes true only for Oui; the vegetation start and end values are copied
            // unchanged.
            anOut.Vegetation = a_RT_Data_Masque.Vegetation == RT_Oui_Non.Oui;
            anOut.Debut_Vegetation = a_RT_Data_Masque.Debut_Vegetation;
            anOut.Fin_Vegetation = a_RT_Data_Masque.Fin_Vegetation;



            // Az holds 37 azimuth bounds from -180 to 180 in 10 degree steps: i = 0 gives -180, i
            // = 18 gives 0 and i = 36 gives 180. That leaves 36 intervals between consecutive
            // bounds, matching the 36 Gamma values required below.
            anOut.Az = new double[37];
            for (int i = 0; i < 37; i++)
            {
                anOut.Az[i] = i * 10 - 180;
            }

            // Only the first dimension of Gamma is checked. Any length other than 36 raises an
            // InputDataException tagged with the mask and the Gamma field, and the partly filled
            // object is discarded.
            if (a_RT_Data_Masque.Gamma.GetLength(0) != 36)
            {
                throw new InputDataException("Masque lointain azimutal: le tableau des hauteurs angulaires du masque Gamma doit contenir "
                    + "exactement 36 valeurs, soit une pour chaque tranche de 10° d'angle d'horizon. Modifier la saisie. ", a_RT_Data_Masque, "Gamma");
                    
            }

            // The input array is assigned by reference, so later changes to the input Gamma are
            // visible through the converted mask.
            anOut.Gamma = a_RT_Data_Masque.Gamma;

            anOut.Index = a_RT_Data_Masque.Index;
            anOut.Id_Ori = new Outils_Data().FindOrientation(aalpha, abeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            return anOut;
        }

        internal COMETH_Data_Masque_Lointain_Vertical Convert_Data_Masque_Lointain_Vertical(RT_Data_Masque_Lointain_Vertical a_RT_Data_Masque,
                                                                                            List<double> aCollect_Ori_Alpha,
                                                                                            List<double> aCollect_Ori_Beta,
                                                                                            double aalpha,
                                                                                            double abeta)
        {
            // Copies De, Hpe and Index, and resolves Id_Ori with the same angle lookup as the
            // other oriented masks.
            COMETH_Data_Masque_Lointain_Vertical aData_Masque = new COMETH_Data_Masque_Lointain_Vertical()
            {
                De = a_RT_Data_Masque.De,
                Hpe = a_RT_Data_Masque.Hpe,
                Index = a_RT_Data_Masque.Index,
                Id_Ori = new Outils_Data().FindOrientation(aalpha,
                                                           abeta,
                                                           aCollect_Ori_Alpha,
                                                           aCollect_Ori_Beta)
            };

            return aData_Masque;
        }

        internal COMETH_Data_Masque_Vert_Droite Convert_Data_Masque_Vert_Droite(RT_Data_Masque_Vert_Droite a_RT_Data_Masque)
        {

            // Side masks carry only their two distances, Index and lp_b; no orientation is
            // attached.
            COMETH_Data_Masque_Vert_Droite aData_Masque = new COMETH_Data_Masque_Vert_Droite()
            {
                Dpd = a_RT_Data_Masque.Dpd,
                Dvd = a_RT_Data_Masque.Dvd,
                Index = a_RT_Data_Masque.Index,
                lp_b = a_RT_Data_Masque.lp_b
            };

            return aData_Masque;

        }

        internal COMETH_Data_Masque_Vert_Gauche Convert_Data_Masque_Vert_Gauche(RT_Data_Masque_Vert_Gauche a_RT_Data_Masque)
        {

            // Mirror of the right-side conversion, reading the left-side fields Dpg and Dvg.
            COMETH_Data_Masque_Vert_Gauche aData_Masque = new COMETH_Data_Masque_Vert_Gauche()
            {
                Dpg = a_RT_Data_Masque.Dpg,
                Dvg = a_RT_Data_Masque.Dvg,
                Index = a_RT_Data_Masque.Index,
                lp_b = a_RT_Data_Masque.lp_b
            };

            return aData_Masque;

        }

    }
}
