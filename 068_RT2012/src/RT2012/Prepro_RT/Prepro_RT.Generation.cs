/*
 * Converts one RT generation description into the COMETH engine's generation object, and validates
 * the equipment assembly as it goes. The main Convert_Data first calls the single-argument
 * overload to build the regulation block, which is either a plain block or a water-loop variant.
 * It then checks the water-loop rules and adds the generators built by
 * Prepro_Generateur.InstancePartagee and the storage assemblies built by
 * Prepro_Ballon.InstancePartagee to that block's Generateur_Collection. After that it checks and
 * converts each upstream source and the optional direct cooling distribution, then applies checks
 * across the whole generation. Each broken rule throws, so conversion stops at the first one and
 * no partial result is returned.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012;
using RT2012.Entree.Eex;
using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Production_Stockage;
using COMETH.Data.Entree.Gen.Data_Generateur;
using COMETH;

namespace RT2012.Prepro_RT
{
    partial class Prepro_RT
    {
        /// <summary>
        /// Builds the COMETH generation in a fixed order. The regulation block must exist first,
        /// because generators, storage and sources are appended to its collections. The final
        /// checks (the non-empty generation and the alternate mode rules) need every element to be
        /// converted already. aOri_Alpha, aOri_Beta, the calculation mode and the sensitivity study
        /// type are only passed on to the generator and storage factories.
        /// </summary>
        internal COMETH_Data_Generation Convert_Data(RT_Data_Generation a_RTData_Generation, List<double> aOri_Alpha, List<double> aOri_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            int lIndex_i = 0;
            // Name and Index are copied as they are. Everything else is produced by the conversion
            // steps below.
            COMETH_Data_Generation lData_Generation = new COMETH_Data_Generation();
            lData_Generation.Name = a_RTData_Generation.Name;
            lData_Generation.Index = a_RTData_Generation.Index;
            //=== Conversion des données Gestion_Regulation_Generation ===
            lData_Generation.Gestion_Regulation_Generation = Convert_Data(a_RTData_Generation);

            //Regles sur les boucles d'eau
            if (lData_Generation.Gestion_Regulation_Generation is COMETH_Data_Gestion_Regulation_Boucle_Eau)
            {
                // Counters used only for the water-loop rules below. Only whether they reach zero
                // matters, not their exact values.
                int lNbGenerateurs = 0;
                int lNbPAC = 0;
                // The loop runs once per upstream source for every generator. A generator that is
                // not Elec_Autre therefore counts once per source: with two sources and one
                // boiler, lNbGenerateurs ends at 2.
                foreach (IRT_Data_Source_Amont lRTData_Source_Amont in a_RTData_Generation.Source_Amont_Collection)
                {
                    foreach (IRT_Data_Generateur lRTData_Generateur in a_RTData_Generation.Generateur_Collection)
                    {
                        if (lRTData_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                        {
                            // An Elec_Autre generator only counts when both its heating and its
                            // cooling source ids point to this source. If only one matches, it
                            // adds to neither counter.
                            if ((lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Ch == lRTData_Source_Amont.Index &&
                                (lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Fr == lRTData_Source_Amont.Index)
                            {
                                // A reversible heat pump on the water loop counts as a PAC. Any
                                // other Elec_Autre category counts as a heating generator for the
                                // loop.
                                if ((lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Sour_Boucle_Eau)
                                {
                                    lNbPAC++;
                                }
                                else
                                {
                                    lNbGenerateurs++;
                                }
                            }
                        }
                        else
                        {
                            // Every generator that is not Elec_Autre counts as a loop heating
                            // generator, whatever its source links.
                            lNbGenerateurs++;
                        }
                    }
                }

                // Base sources of the hot-water storage that implement IData_Service_Chauffage
                // also count as heating generators for the loop.
                foreach (IRT_Data_Production_Stockage lRT_Data_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    foreach (IRT_Data_Source_Ballon_Base lIRT_Data_Source_Ballon_Base in lRT_Data_Production_Stockage.Source_Ballon_Base_Collection)
                    {
                        if (lIRT_Data_Source_Ballon_Base is IData_Service_Chauffage)
                        {
                            lNbGenerateurs++;
                        }
                    }
                }

                // A water loop needs at least one heating generator and at least one reversible
                // heat pump. The heating check runs first, so when both counts are zero the
                // heating message is the one reported.
                if (lNbGenerateurs == 0)
                {
                    throw new RT_Data_Exception("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur pour le chauffage de la boucle d'eau");
                }
                if (lNbPAC == 0)
                {
                    throw new RT_Data_Exception("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur thermodynamique réversible");
                }
            }

            // === Conversion des données des générateurs ===
            foreach (IRT_Data_Generateur lGenerateurRTData in a_RTData_Generation.Generateur_Collection)
            {
                // A non-reversible electric heat pump is checked before creation. It may not be
                // set to instantaneous domestic hot water, because it is only allowed with a tank.
                if (lGenerateurRTData is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    if ((lGenerateurRTData as RT_Data_Generateur_Thermodynamique_Elec_NonReversible).Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        throw new RT_Data_Exception(
                            "Un générateur thermodynamique ne peut pas être utilisé en ECS instantannée, mais uniquement en association avec un ballon",
                            lGenerateurRTData as RT_Data_Generateur_Thermodynamique_Elec_NonReversible,
                            "Id_FouGen_Mod");
                    }
                    // Conversion des données Générateur Thermodynamique Elec NONreversible
                    NORBEMEX_Data_Generateur lCOMETH_Data_Generateur = Prepro_Generateur.InstancePartagee.Create_Generateur(lGenerateurRTData as RT_Data_Generateur_Thermodynamique_Elec_NonReversible, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    // The created generator joins the regulation block's collection in the same
                    // order as the RT generator collection. The alternate mode check at the end
                    // reads the last element of this collection.
                    lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(lCOMETH_Data_Generateur);
                    // A factory result of gas water heater or gas accumulator type is rejected,
                    // because these generators must be paired with a tank and cannot run as
                    // instantaneous production.
                    if (lCOMETH_Data_Generateur is COMETH_Data_Generateur_ChauffeEauGaz ||
                        lCOMETH_Data_Generateur is COMETH_Data_Generateur_AccumulateurGaz ||
                        lCOMETH_Data_Generateur is COMETH_Data_Generateur_AccumulateurGaz)
                    {
                        throw new RT_Data_Exception("Les générateurs de type Chauffe-eau ou Accumulateur ne peuvent pas être utilisés en instantanné. Ils doivent être utilisés avec un ballon.",
                            lGenerateurRTData as RT_Data_Generateur_Combustion);
                    }
                }
                else
                {
                    // All other generator types go straight through the shared generator factory
                    // with the same calculation parameters.
                    lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(
                        Prepro_Generateur.InstancePartagee.Create_Generateur(lGenerateurRTData, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                }
                lIndex_i++;
            }

            // === Conversion des données ballon ===
            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count > 1)
            {
                // At most one storage element is allowed per generation. This guard throws a plain
                // Exception, not an RT_Data_Exception, and puts the generation index in the
                // message.
                throw new Exception("Génération " + a_RTData_Generation.Index.ToString() + " : une génération ne doit pas contenir plus d'un élément de production/stockage (ballon)");
            }
            foreach (IRT_Data_Production_Stockage lIRT_Data_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                // An extension storage element is completed in place. Its assembly list is
                // replaced by a new one holding the base exchanger assembly at index 0, and an
                // appoint assembly is added after it when appoint sources exist. The element
                // itself is then added as a generator.
                if (lIRT_Data_Production_Stockage is IData_Production_Stockage_Extension)
                {
                    (((lIRT_Data_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection) = new List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
                    (((lIRT_Data_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection).Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_Echangeur_Generateur_Base(lIRT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, 0));
                    // A null or empty appoint collection leaves only the base assembly in the
                    // list.
                    if (lIRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection != null && lIRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count != 0)
                    {
                        (((lIRT_Data_Production_Stockage as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection).Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_Echangeur_Generateur_Appoint(lIRT_Data_Production_Stockage, 0));
                    }
                    lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(lIRT_Data_Production_Stockage as NORBEMEX_Data_Generateur);
                }
                else
                {
                    // A built-in storage element is dispatched on its tank arrangement to the
                    // matching Prepro_Ballon factory. A Type_prod_stockage value not listed here
                    // adds nothing to the collection.
                    switch ((lIRT_Data_Production_Stockage as RT_Data_Production_Stockage).Type_prod_stockage)
                    {
                        case RT_Type_Ballon.Ballon_Base_Seulement:
                            lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_BaseSeule(lIRT_Data_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Ballon_Base_AS_Instantane:
                            lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_Base_AS_Instantane(lIRT_Data_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Ballon_Base_et_Appoint:
                            lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_Base_et_Appoint(lIRT_Data_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.AS_Ballon_par_Priorite:
                            lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_Ballon_AS_Ballon(lIRT_Data_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.SSC_Ap_et_Ch_Independants:
                            lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_SSC_ap_ch_Independant(lIRT_Data_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.SSC_Ap_et_Ch_Rac:
                            lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.InstancePartagee.Create_Assemblage_SSC_ap_ch_Raccorde(lIRT_Data_Production_Stockage as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                    }
                }
            }

            //=== Conversion des données Source_Amont ===
            foreach (IRT_Data_Source_Amont lIRTData_Source_Amont in a_RTData_Generation.Source_Amont_Collection)
            {
                // Becomes true as soon as the generation contains any reversible generator
                // (electric Elec_Autre or gas reversible), even one linked to another source. It
                // turns off the extract-air single-generator rule below.
                bool lPAC_Fr_sans_gestion = false;
                // Collects the upstream fluid type of every piece of equipment linked to this
                // source. Its size and contents drive the compatibility checks after the loops.
                List<int> lId_Fl_Amont_Collection = new List<int>(0);

                // Generators can be linked to the source directly, or through the separate heating
                // and cooling parts of a reversible generator. In the reversible case a generator
                // can add two entries if both parts use this source.
                foreach (IRT_Data_Generateur lRTData_Generateur in a_RTData_Generation.Generateur_Collection)
                {
                    if (lRTData_Generateur is IData_Generateur_Thermodynamique)
                    {
                        if ((lRTData_Generateur as IData_Generateur_Thermodynamique).Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRTData_Generateur as IData_Generateur_Thermodynamique).Id_Fl_Amont);
                        }
                    }
                    if (lRTData_Generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                    {
                        lPAC_Fr_sans_gestion = true;
                        if ((lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                        }
                        if ((lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                        }
                    }
                    if (lRTData_Generateur is RT_Data_Generateur_Thermodynamique_Gaz_Reversible)
                    {
                        lPAC_Fr_sans_gestion = true;
                        if ((lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Chauffage.Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                        }
                        if ((lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Refroidissement.Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRTData_Generateur as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                        }
                    }
                }

                // Storage base and appoint sources are linked to upstream sources in the same way.
                // Only the first base source and a single appoint source are read.
                foreach (IRT_Data_Production_Stockage lRT_Data_Production_Stockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    if (lRT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] is IData_Generateur_Thermodynamique)
                    {
                        if ((lRT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] as IData_Generateur_Thermodynamique).Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRT_Data_Production_Stockage.Source_Ballon_Base_Collection[0] as IData_Generateur_Thermodynamique).Id_Fl_Amont);
                        }
                    }
                    // Only an appoint collection with exactly one element is examined. Its entry
                    // may be a built-in thermodynamic appoint or an extension appoint, which is
                    // read through IData_Generateur_Thermodynamique.
                    if (lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection != null && lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection.Count == 1)
                    {
                        if (lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] is RT_Data_Source_Ballon_Appoint_Thermodynamique &&
                            (lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] as RT_Data_Source_Ballon_Appoint_Thermodynamique).Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] as RT_Data_Source_Ballon_Appoint_Thermodynamique).Id_Fl_Amont);
                        }
                        if (lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] is RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension &&
                            (lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] as IData_Generateur_Thermodynamique).Id_Source_Amont == lIRTData_Source_Amont.Index)
                        {
                            lId_Fl_Amont_Collection.Add((int)(lRT_Data_Production_Stockage.Source_Ballon_Appoint_Collection[0] as IData_Generateur_Thermodynamique).Id_Fl_Amont);
                        }
                    }
                }

                // Extension direct cooling distributions linked to this source also contribute
                // their fluid type.
                foreach (IRT_Data_Distribution_Rafraichissement_Direct lIRT_Data_Distribution_Rafraichissement_Direct in a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection)
                {
                    if (lIRT_Data_Distribution_Rafraichissement_Direct is IData_Distribution_Rafraichissement_Direct_Extension &&
                        lIRT_Data_Distribution_Rafraichissement_Direct.Id_Source_Amont == lIRTData_Source_Amont.Index)
                    {
                        lId_Fl_Amont_Collection.Add((int)(lIRT_Data_Distribution_Rafraichissement_Direct as IData_Distribution_Rafraichissement_Direct_Extension).Id_Fl_Amont);
                    }
                }

                // A source with no linked equipment is rejected. Built-in sources pass the source
                // object to the exception, while extension sources are identified by Name in the
                // message.
                if (lId_Fl_Amont_Collection.Count == 0)
                {
                    if (lIRTData_Source_Amont is RT_Data_Source_Amont)
                    {
                        throw new RT_Data_Exception("Aucun générateur n'a été connecté à la source amont", lIRTData_Source_Amont as RT_Data_Source_Amont);
                    }
                    else
                    {
                        throw new RT_Data_Exception("Aucun générateur n'a été connecté à la source amont extension nommée : " + lIRTData_Source_Amont.Name);
                    }
                }
                // Without reversible generators, an air source of outdoor plus extract type must
                // feed exactly one piece of equipment. Two heat pumps on it give a count of 2 and
                // throw.
                if (lPAC_Fr_sans_gestion == false)
                {
                    if ((lIRTData_Source_Amont.Id_Fl_Amont == RT_Type_Fluide.Fluide_Air) && (lIRTData_Source_Amont.Source_Amont_Air == RT_Types_Source_Amont_Air.Air_Exterieur_et_Extrait) && (lId_Fl_Amont_Collection.Count != 1))
                    {
                        throw new RT_Data_Exception("Il faut brancher un et un seul générateur thermodynamique sur une source amont air extrait", a_RTData_Generation);
                    }
                }
                // Every entry must equal the first one. For example, the list [air, air, water]
                // throws at index 2. The comparison at index 0 always passes.
                for (int li = 0; li < (lId_Fl_Amont_Collection.Count); li++)
                {
                    if (lId_Fl_Amont_Collection[li] != lId_Fl_Amont_Collection[0])
                    {
                        throw new RT_Data_Exception("Les générateurs connectés à la source amont n'ont pas une même type de fluide amont");
                    }
                }
                // Index 0 is always present here, because an empty list already threw above. Since
                // all entries are equal, comparing the first one with the source's own fluid
                // checks them all.
                if ((lId_Fl_Amont_Collection[0]) != (int)(lIRTData_Source_Amont.Id_Fl_Amont))
                {
                    if (lIRTData_Source_Amont is RT_Data_Source_Amont)
                    {
                        throw new RT_Data_Exception("Les générateurs ne sont pas compatibles avec la source amont", (lIRTData_Source_Amont as RT_Data_Source_Amont), "Id_Fl_Amont");
                    }
                    else
                    {
                        throw new RT_Data_Exception("Les générateurs ne sont pas compatibles avec la source amont extension nommée : " + lIRTData_Source_Amont.Name + ", Champ devant être modifié : Id_Fl_Amont");
                    }

                }
                // Built-in sources are converted through the RT_Data_Source_Amont overload of
                // Convert_Data. Extension sources are added as they are, but only if
                // ExtensionsManager has registered their concrete type.
                if (lIRTData_Source_Amont is RT_Data_Source_Amont)
                {
                    lData_Generation.Gestion_Regulation_Generation.Source_Amont_Collection.Add(Convert_Data(lIRTData_Source_Amont as RT_Data_Source_Amont));
                }
                else if (lIRTData_Source_Amont is IData_Source_Amont_Extension)
                {
                    // A source that is neither built-in nor an extension reaches no branch and is
                    // skipped without error.
                    if (ExtensionsManager.InstancePartagee.ObtientTypesDataSourceAmont().ContainsKey(lIRTData_Source_Amont.GetType()))
                    {
                        lData_Generation.Gestion_Regulation_Generation.Source_Amont_Collection.Add(lIRTData_Source_Amont as NORBEMEX_Data_Source_Amont);
                    }
                    else
                    {
                        throw new RT2012.Extensions.NotAKnownExtension(lIRTData_Source_Amont.GetType());
                    }
                }
            }

            //=== Conversion des données Distribution Raf Direct ===
            if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count != 0)
            {
                // Only one direct cooling distribution is allowed per generation. It is added as
                // it is, as NORBEMEX_Data_Distribution_Rafraichissement_Direct, when
                // ExtensionsManager knows its runtime type, and otherwise NotAKnownExtension is
                // thrown.
                if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count > 1)
                {
                    throw new RT_Data_Exception("Une seule distribution de rafraichissement direct est autorisée par generation");
                }
                IRT_Data_Distribution_Rafraichissement_Direct lIRT_Data_Distribution_Rafraichissement_Direct = a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection[0];
                if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataDistributionRafraichissementDirect().ContainsKey(lIRT_Data_Distribution_Rafraichissement_Direct.GetType()))
                {
                    lData_Generation.Dist_Raf_Direct = lIRT_Data_Distribution_Rafraichissement_Direct as NORBEMEX_Data_Distribution_Rafraichissement_Direct;
                }
                else
                {
                    throw new RT2012.Extensions.NotAKnownExtension(lIRT_Data_Distribution_Rafraichissement_Direct.GetType());
                }
            }
            //Vérification qu'au moins soit un générateur soit une distribution de rafraichissement direct est défini dans la génération
            if ((lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count == 0) && (lData_Generation.Dist_Raf_Direct == null))
            {
                throw new RT_Data_Exception("Vous n'avez mis aucun générateur dans votre génération! Il faut y mettre au moins un système de génération.", a_RTData_Generation);
            }

            // In alternate mode, every element must share the service of the last element added,
            // which is storage if a tank was converted and otherwise the last generator.
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes)
            {
                // The check runs only when the collection is non-empty and its last element is a
                // COMETH_Data_Generateur. Otherwise alternate mode is accepted without further
                // checks.
                if (lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count > 0 &&
                    lData_Generation.Gestion_Regulation_Generation.Generateur_Collection[lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur)
                {
                    Extensions.RT_Types_Fonctionnements_Generateur lId_Fou_Gen = (lData_Generation.Gestion_Regulation_Generation.Generateur_Collection[lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] as COMETH_Data_Generateur).Id_Fou_Gen;
                    foreach (NORBEMEX_Data_Generateur lGENERATEUR in lData_Generation.Gestion_Regulation_Generation.Generateur_Collection)
                    {
                        if (lId_Fou_Gen != lGENERATEUR.Id_Fou_Gen)
                        {
                            throw new RT_Data_Exception("Un mode de gestion alterné n'admet que des générateurs avec la même fonction (chauffage, refroidissement, ECS ou chauffage/ECS).", a_RTData_Generation);
                        }
                        // Dual-service heating and cooling generators are refused in alternate
                        // mode, even when every element is of that type.
                        if (lGENERATEUR.Id_Fou_Gen == Extensions.RT_Types_Fonctionnements_Generateur.Generateur_Bi_Postes_Chauffage_Froid)
                        {
                            throw new RT_Data_Exception("Un mode de gestion alterné n'admet que pas de générateurs bi-postes chauffage/refroidissement.", a_RTData_Generation);
                        }
                    }
                }
            }
            return lData_Generation;
        }

        /// <summary>
        /// Builds the regulation block. The water-loop subclass is chosen when an upstream source
        /// is a single-temperature cold water loop with water as fluid, and the plain block
        /// otherwise. The RT generation settings are then copied into it.
        /// </summary>
        internal COMETH_Data_Gestion_Regulation_Generation Convert_Data(RT_Data_Generation a_RTData_Generation)
        {
            COMETH_Data_Gestion_Regulation_Generation lDataGestion_Regulation_Generation = null;
            bool boucle_eau = false;

            foreach (IRT_Data_Source_Amont lIRT_Data_Source_Amont in a_RTData_Generation.Source_Amont_Collection)
            {
                // Both conditions are needed. A source marked as a water loop but with a fluid
                // other than water still gives the plain block.
                if (lIRT_Data_Source_Amont.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau_Froide_a1Temperature &&
                    lIRT_Data_Source_Amont.Id_Fl_Amont == RT_Type_Fluide.Fluide_Eau)
                {
                    // A second matching source throws. A generation can therefore hold at most one
                    // water loop.
                    if (boucle_eau)
                    {
                        throw new RT_Data_Exception("Vous ne pouvez pas mettre plus d'une boucle d'eau par génération.", a_RTData_Generation);
                    }

                    // The loop block gets a fixed R_eff_trBE of 0.8. The main Convert_Data checks
                    // for this subclass to decide whether to apply the water-loop rules.
                    lDataGestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Boucle_Eau();
                    boucle_eau = true;
                    (lDataGestion_Regulation_Generation as COMETH_Data_Gestion_Regulation_Boucle_Eau).R_eff_trBE = 0.8;
                }
            }
            // Without a water loop, the plain block is created, so the fields below always have a
            // non-null target.
            if (!boucle_eau) { lDataGestion_Regulation_Generation = new COMETH_Data_Gestion_Regulation_Generation(); }

            lDataGestion_Regulation_Generation.Index = a_RTData_Generation.Index;
            // The management and priority enums are converted by numeric cast. This relies on the
            // RT and COMETH enums having the same underlying values.
            lDataGestion_Regulation_Generation.Type_Gest_Ch = (COMETH.Moteur.Gen.Gestion_Regulation_Generation.E_Type_Gestion_Chaud)a_RTData_Generation.Type_Gestion_Chaud_Gen;
            lDataGestion_Regulation_Generation.Type_Gest_Fr = (COMETH.Moteur.Gen.Gestion_Regulation_Generation.E_Type_Gestion_Froid)a_RTData_Generation.Type_Gestion_Froid_Gen;
            lDataGestion_Regulation_Generation.Pos_Gen = (int)a_RTData_Generation.Pos_Gen;
            lDataGestion_Regulation_Generation.Id_Bat = a_RTData_Generation.Id_Bat;

            lDataGestion_Regulation_Generation.Type_Priorite = ((COMETH.Moteur.Gen.Gestion_Regulation_Generation.E_Type_Priorite)(a_RTData_Generation.Type_Priorite));

            lDataGestion_Regulation_Generation.Idraccord_Gnr = (int)a_RTData_Generation.Idraccord_Gnr;
            // A generation with storage must use cascade priority. This is checked before the
            // Idraccord_Gnr rule, so a tank with alternate mode throws here.
            if ((a_RTData_Generation.Production_Stockage_ECS_Collection.Count != 0) && (a_RTData_Generation.Type_Priorite != E_Type_Priorite.Generateurs_En_Cascade))
            {
                throw new RT_Data_Exception(
                    "Vous avez un ballon dans une génération. Le mode de priorité doit donc être en cascade",
                    a_RTData_Generation, "Type_Priorite");
            }
            // The connection id from the input is kept only for alternate or cascade priority. In
            // any other priority mode it is forced to 1.
            if ((a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes) || (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_En_Cascade))
            {
                lDataGestion_Regulation_Generation.Idraccord_Gnr = (int)a_RTData_Generation.Idraccord_Gnr;
            }
            else
            {
                lDataGestion_Regulation_Generation.Idraccord_Gnr = 1;
            }
            if (a_RTData_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution)
            {
                lDataGestion_Regulation_Generation.Theta_Wm_Ch = (double)0; //Valeur qui sera négligée pour le fonctionnement moyenne réseau.
            }
            if (a_RTData_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Reseau_Distribution)
            {
                lDataGestion_Regulation_Generation.Theta_Wm_Fr = (double)100; //Valeur qui sera négligée pour le fonctionnement moyenne réseau.
            }
            // These three mean water temperatures are taken directly from the input values.
            lDataGestion_Regulation_Generation.Theta_Wm_Fr = (double)(a_RTData_Generation.Theta_Wm_Fr);  // Température moyenne de l'eau glacée
            lDataGestion_Regulation_Generation.Theta_Wm_Ch = (double)(a_RTData_Generation.Theta_Wm_Ch); // Température moyenne de l'eau chaude
            lDataGestion_Regulation_Generation.Theta_Wm_Ecs = (double)(a_RTData_Generation.Theta_Wm_Ecs);  // Température moyenne de l'eau ECS
            lDataGestion_Regulation_Generation.Idraccord_Reseau_Gen = (int)a_RTData_Generation.Idraccord_Reseau_Gen;
            lDataGestion_Regulation_Generation.Id_Et = a_RTData_Generation.Id_Et;
            // Nbasculement is always 20 and does not depend on the input.
            lDataGestion_Regulation_Generation.Nbasculement = 20;
            return lDataGestion_Regulation_Generation;
        }
    }
}
