/*
 * Converts one input generation description into the calculation engine's generation object, and
 * rejects inconsistent input with InputDataException along the way. Convert_Data_Generation builds
 * the regulation block first. It then converts the generators, the storage tank assembly, the
 * upstream sources and the direct cooling distribution, and finally derives the minimal ECS
 * storage setpoint and checks the hydraulic connection parameter. Later blocks read what earlier
 * blocks placed in vGeneration.Gestion_Regulation_Generation.Generateur_Collection, so their order
 * matters. Per-generator and per-tank conversion is delegated to new Prepro_Generateur_Service and
 * Prepro_Ballon_Service instances, and extension types are accepted only when
 * Pool_ExtensionsManager.ExtensionsManager has them registered.
 */
using System;
using System.Collections.Generic;


using COMETH;
using COMETH.Moteur;
using COMETH.Extensions;
using COMETH.Data;
using System.Linq;

using RT2012.Entree.Gen;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.ExtensionsManager;
using RT2012.Extensions.Production_Stockage;

using COMETH.Data.Entree.Gen.Data_Generateur;


namespace RT2012.Prepro_RT
{
    /// <summary>
    /// classe de service pour la création des données techniques
    /// </summary>
    internal partial class Prepro_RT_Service : COMETH_Objet
    {

        /// <summary>
        /// Returns a fully populated COMETH_Data_Generation or throws on the first rule the input
        /// breaks. The angle lists, calculation mode and sensitivity study type are not used here
        /// directly; they are passed unchanged to every generator and tank conversion call.
        /// </summary>
        internal COMETH_Data_Generation Convert_Data_Generation(RT_Data_Generation a_RTData_Generation,
          List<double> aOri_Alpha,
          List<double> aOri_Beta,
          RT2012.Extensions.Enums.E_Mode_de_calcul aE_Mode_de_calcul,
          E_Type_Etude_Sensibilite aType_Etude_Sensibilite
      )
        {


            //Création de la génération
            COMETH_Data_Generation vGeneration = new COMETH_Data_Generation();

            //récupération de l'identifiant
            vGeneration.Name = a_RTData_Generation.Name;

            // Index is copied so that later error messages can report the generation by index and
            // name.
            vGeneration.Index = a_RTData_Generation.Index;



            //création des génerateur
            vGeneration.Gestion_Regulation_Generation = Convert_Data_Gestion_Regulation_Generation(a_RTData_Generation);


            // Water-loop topology check, run only when the regulation object built above is the
            // water-loop variant. It needs at least one generator that heats the loop and at least
            // one reversible heat pump attached to it.
            if (vGeneration.Gestion_Regulation_Generation is COMETH_Data_Gestion_Regulation_Boucle_Eau)
            {
                // Counts generators that heat the loop. Any generator that is not
                // RT_Data_Generateur_Thermodynamique_Elec_Autre is counted once per upstream
                // source. With 2 sources and 1 boiler, for example, the count is 2.
                int lwNbBacs = 0;
                // Counts reversible heat pumps whose heating and cooling upstream ids both point
                // at the source currently being visited.
                int lwNbThermoReversible = 0;
                // The source loop is outermost. If the generation has no upstream source, neither
                // counter moves and the first exception below is raised.
                foreach (IRT_Data_Source_Amont lIRT_Data_Source in a_RTData_Generation.Source_Amont_Collection)
                {
                    foreach (IRT_Data_Generateur lIRT_Data_Gen in a_RTData_Generation.Generateur_Collection)
                    {
                        if(lIRT_Data_Gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                        {
                            // Only Elec_Autre generators whose heating and cooling upstream ids
                            // both match this source are classified. A unit with mismatched ids
                            // adds to neither counter.
                            if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)lIRT_Data_Gen).Id_Source_Amont_Ch == lIRT_Data_Source.Index && ((RT_Data_Generateur_Thermodynamique_Elec_Autre)lIRT_Data_Gen).Id_Source_Amont_Fr == lIRT_Data_Source.Index)
                            {
                                // A reversible category counts as a reversible heat pump. Any
                                // other category of this type counts as a loop heating generator.
                                if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)lIRT_Data_Gen).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Ou_Climatisteur_Reversible)
                                    lwNbThermoReversible++;
                                else
                                    lwNbBacs++;
                            }

                        }
                        else
                        lwNbBacs++;

                    }
                }
                // Checked before the reversible count, so an input missing both kinds reports the
                // missing loop heater.
                if (lwNbBacs == 0)
                    throw new InputDataException("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur pour le chauffage de la boucle d'eau");
                if (lwNbThermoReversible == 0)
                    throw new InputDataException("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur thermodynamique réversible");
            }

            // Converts each input generator, in input order, into an engine generator appended to
            // the regulation block's collection. The storage and source checks further down read
            // this collection.
            foreach (IRT_Data_Generateur lRTGen in a_RTData_Generation.Generateur_Collection)
            {
                // Non-reversible electric thermodynamic generators get two extra checks around
                // their conversion. Every other type is converted directly in the else branch.
                if (lRTGen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    // A thermodynamic generator whose mode is instantaneous ECS is refused before
                    // any conversion takes place.
                    if (((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)lRTGen).Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        throw new InputDataException(
                            "Un générateur thermodynamique ne peut pas être utilisé en ECS instantannée, mais uniquement en association avec un ballon",
                            (RT_Data_Generateur_Thermodynamique_Elec_NonReversible)lRTGen, nameof(RT_Data_Generateur_Thermodynamique_Elec_NonReversible.Id_FouGen_Mod)
                            );
                    }

                    // Each conversion uses a new service instance, so no state is carried from one
                    // generator to the next.
                    NORBEMEX_Data_Generateur ln_Generator = new Prepro_Generateur_Service().Create_Generateur(lRTGen, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite);
                    // The generator is appended before the type check below. The collection is
                    // left partly filled when that check throws, but the exception ends the whole
                    // conversion.
                    vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(ln_Generator);

                    // Tests the engine type produced by the conversion, not the input type. Gas
                    // water heaters and accumulators are refused here because they only work with
                    // a storage tank.
                    if (ln_Generator is COMETH_Data_Generateur_ChauffeEauGaz || ln_Generator is COMETH_Data_Generateur_AccumulateurGaz || ln_Generator is COMETH_Data_Generateur_AccumulateurGaz)
                    {
                        throw new InputDataException(
                            "Les générateurs de type Chauffe-eau ou Accumulateur ne peuvent pas être utilisés en instantanné. Ils doivent être utilisés avec un ballon.",
                            lRTGen as RT_Data_Generateur_Combustion
                            );
                    }

                }
                else
                vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Generateur_Service().Create_Generateur(lRTGen, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
            }


            // Allows at most one production/storage element. Each later loop over
            // Production_Stockage_ECS_Collection therefore runs zero or one time.
            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count > 1)
                throw new InputDataException("Génération " + a_RTData_Generation.Index + " : une génération ne doit pas contenir plus d'un élément de production/stockage (ballon)");

            // Turns the storage element into a generator-like entry of the collection. Extension
            // objects are assembled in place, and built-in objects are dispatched on their tank
            // type.
            foreach (RT2012.Extensions.Production_Stockage.IRT_Data_Production_Stockage lIRT_Data_Ballon in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                // Extension path: the object is cast to NORBEMEX_Data_Assemblage_Ballon, its
                // exchanger/generator assembly list is replaced by a new one, and the base
                // assembly is added first.
                if(lIRT_Data_Ballon is RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension)
                {
                    ((NORBEMEX_Data_Assemblage_Ballon)((RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension)lIRT_Data_Ballon)).Assemblage_Echangeur_Generateur_Ballon_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
                    ((NORBEMEX_Data_Assemblage_Ballon)((RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension)lIRT_Data_Ballon)).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Echangeur_Generateur_Base(lIRT_Data_Ballon, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));

                    // An appoint assembly is added only when the appoint collection exists and is
                    // non-empty, so a null list and an empty list give the same result.
                    if (lIRT_Data_Ballon.Source_Ballon_Appoint_Collection != null)
                    {
                        if (lIRT_Data_Ballon.Source_Ballon_Appoint_Collection.Count != 0)
                            ((NORBEMEX_Data_Assemblage_Ballon)((RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension)lIRT_Data_Ballon)).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Echangeur_Generateur_Appoint(lIRT_Data_Ballon));
                    }

                    // The extension tank itself then goes into the generator collection.
                    vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(lIRT_Data_Ballon as NORBEMEX_Data_Generateur);
                }
                else
                {
                    // Built-in path: the tank type chooses the Prepro_Ballon_Service builder. A
                    // tank type with no case here adds nothing to the collection.
                    switch (((RT_Data_Production_Stockage)lIRT_Data_Ballon).Type_prod_stockage)
                    {
                        case RT_Type_Ballon.Base_sans_appoint:
                            vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_BaseSeule(lIRT_Data_Ballon as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        // Base plus separate instantaneous appoint is the only type that is
                        // validated against the generators already converted above. This is why
                        // the generator loop has to run before this one.
                        case RT_Type_Ballon.Base_plus_appoint_separe_instantanne:
                            // Set when some converted generator can serve ECS, which is the role
                            // the instantaneous appoint plays.
                            bool lwGenAppoint = false;
                            // Set when some converted generator can serve heating.
                            bool lwGenBase = false;
                            bool Presence_Ballon_Base_Instantane = false;
                            bool Presence_Ballon_Appoint_Instantane = false;


                            // A tank whose function includes ECS needs an ECS-capable generator in
                            // the generation.
                            if (lIRT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS || lIRT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                                Presence_Ballon_Appoint_Instantane = true;

                            // A tank whose function includes heating needs a heating-capable
                            // generator. Chauffage_et_ECS sets both requirements.
                            if (lIRT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage || lIRT_Data_Ballon.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                                Presence_Ballon_Base_Instantane = true;

                            // Scans every engine generator added so far. A Chauffage_et_ECS
                            // generator satisfies both flags at once.
                            foreach (NORBEMEX_Data_Generateur lData_Generateur in vGeneration.Gestion_Regulation_Generation.Generateur_Collection)
                            {
                                if (lData_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || lData_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                                {
                                    lwGenAppoint = true;
                                }
                                if (lData_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || lData_Generateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                                {
                                    lwGenBase = true;
                                }
                            }

                            // For example, an ECS tank with only heating generators present fails
                            // here.
                            if (Presence_Ballon_Appoint_Instantane && !lwGenAppoint)
                            {
                                throw new InputDataException("Génération ECS (index: " + vGeneration.Index + ", nom: " + vGeneration.Name + "): un ballon de stockage a été défini en configuration base et appoint séparé instantanné alors que aucun générateur d'appoint n'a été introduit dans la génération.");
                            }
                            // For example, a heating tank with only ECS generators present fails
                            // here.
                            if (Presence_Ballon_Base_Instantane && !lwGenBase)
                            {
                                throw new InputDataException("Génération en chauffage (index: " + vGeneration.Index + ", nom: " + vGeneration.Name + "): un ballon de stockage a été défini en configuration base et appoint séparé instantanné alors que aucun générateur d'appoint n'a été introduit dans la génération.");
                            }
                            // The assembly is built only after both requirements above have
                            // passed.
                            vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_Base_AS_Instantane(lIRT_Data_Ballon as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Base_plus_appoint_integre:
                            vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_Base_et_Appoint(lIRT_Data_Ballon as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Base_plus_appoint_dans_stockage_separe:
                            vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_AS_Ballon(lIRT_Data_Ballon as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant:
                            vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_SSC_ap_ch_Independant(lIRT_Data_Ballon as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde:
                            vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_SSC_ap_ch_Raccorde(lIRT_Data_Ballon as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                    }
                }
            }




            //conversion des sources amont bifluides
            List<IData_Generateur_Thermodynamique> lData_Gen_with_Source_Amont = new List<IData_Generateur_Thermodynamique>();
            // Declared outside the source loop, so once any dual-fluid generator has been seen it
            // stays true for every later source. This relaxes the extracted-air rule further down
            // for all of them.
            bool lwSourceAmontBifluideUtilisee = false;

            // For each upstream source, gathers the upstream fluid of every element attached to
            // it, checks that these fluids are consistent, and then converts the source.
            foreach (IRT_Data_Source_Amont lIRT_Data_Source in a_RTData_Generation.Source_Amont_Collection)
            {
                // One entry per attached element or half, stored as int so that fluid enums from
                // different element types can be compared.
                List<int> lFluide_Amont_List = new List<int>(0);

                // Also records every thermodynamic element found attached in
                // lData_Gen_with_Source_Amont. The verification pass after this loop relies on
                // that list.
                foreach (IRT_Data_Generateur lRT_Gen in a_RTData_Generation.Generateur_Collection)
                {
                    // Plain thermodynamic generators expose a single upstream id and fluid.
                    if (lRT_Gen is IData_Generateur_Thermodynamique)
                    {
                        if (((IData_Generateur_Thermodynamique)lRT_Gen).Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            // A generator may be attached to several sources in the loop, but the
                            // Contains test below keeps it in the tracking list only once.
                            lFluide_Amont_List.Add((int)((IData_Generateur_Thermodynamique)lRT_Gen).Id_Fl_Amont);

                            if (!(lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)lRT_Gen)))
                                lData_Gen_with_Source_Amont.Add((IData_Generateur_Thermodynamique)lRT_Gen);
                        }
                    }

                    // Reversible electric units are handled per half, heating and cooling. Each
                    // half has its own upstream id, and each half is tracked separately.
                    if (lRT_Gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                    {
                        lwSourceAmontBifluideUtilisee = true;

                        // The heating half contributes only when its own upstream id matches this
                        // source.
                        if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Chauffage.Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            lFluide_Amont_List.Add((int)((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Chauffage.Id_Fl_Amont);

                            if (!(lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Chauffage)))
                                lData_Gen_with_Source_Amont.Add(((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Chauffage);

                        }

                        // The cooling half is matched independently, so the two halves may draw on
                        // different sources.
                        if (((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Refroidissement.Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            lFluide_Amont_List.Add((int)((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Refroidissement.Id_Fl_Amont);

                            if (!(lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Refroidissement)))
                                lData_Gen_with_Source_Amont.Add(((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Refroidissement);

                        }

                    }
                    // Reversible gas absorption units are handled per half, in the same way as the
                    // electric ones above.
                    if (lRT_Gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                    {
                        lwSourceAmontBifluideUtilisee = true;

                        if (((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Chauffage.Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            lFluide_Amont_List.Add((int)((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Chauffage.Id_Fl_Amont);

                            lFluide_Amont_List.Add((int)((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Chauffage.Id_Fl_Amont);

                            if (!(lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Chauffage)))
                                lData_Gen_with_Source_Amont.Add(((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Chauffage);

                        }

                        if (((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Refroidissement.Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            lFluide_Amont_List.Add((int)((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                            lFluide_Amont_List.Add((int)((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Refroidissement.Id_Fl_Amont);


                            if (!(lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Refroidissement)))
                                lData_Gen_with_Source_Amont.Add(((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Refroidissement);

                        }

                    }


                }
                // The tank's base source, and its single appoint source if there is one, count as
                // attached generators when they are thermodynamic.
                foreach (RT2012.Extensions.Production_Stockage.IRT_Data_Production_Stockage lIRT_Data_Ballon in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    // Reads the first base source without a count check, so every tank here is
                    // expected to carry at least one base source.
                    IRT_Data_Source_Ballon_Base ln_Data_Source_Ballon_Base = lIRT_Data_Ballon.Source_Ballon_Base_Collection[0];
                    if (ln_Data_Source_Ballon_Base is IData_Generateur_Thermodynamique)
                    {
                        if (((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Base).Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            lFluide_Amont_List.Add((int)((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Base).Id_Fl_Amont);

                            if (!(lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Base)))
                                lData_Gen_with_Source_Amont.Add((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Base);

                        }
                    }

                    // An appoint source is considered only when exactly one is present.
                    if(lIRT_Data_Ballon.Source_Ballon_Appoint_Collection != null)
                    {
                        if(lIRT_Data_Ballon.Source_Ballon_Appoint_Collection.Count == 1)
                        {
                            RT2012.Extensions.PlugOut.IRT_Data_Source_Ballon_Appoint ln_Data_Source_Ballon_Appoint = lIRT_Data_Ballon.Source_Ballon_Appoint_Collection[0];
                            if (ln_Data_Source_Ballon_Appoint is IData_Generateur_Thermodynamique)
                            {
                                if (((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Appoint).Id_Source_Amont == lIRT_Data_Source.Index)
                                {
                                    lFluide_Amont_List.Add((int)((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Appoint).Id_Fl_Amont);

                                    if (!(lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Appoint)))
                                        lData_Gen_with_Source_Amont.Add((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Appoint);
                                }
                            }
                        }
                    }


                }
                // A direct cooling distribution adds its fluid when it is an extension object
                // pointing at this source. It is not added to the generator tracking list.
                foreach (IRT_Data_Distribution_Rafraichissement_Direct lIRT_Data_Distribution_Rafraichissement_Direct in a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection)
                {
                    if (lIRT_Data_Distribution_Rafraichissement_Direct is IData_Distribution_Rafraichissement_Direct_Extension)
                    {
                        if (lIRT_Data_Distribution_Rafraichissement_Direct.Id_Source_Amont == lIRT_Data_Source.Index)
                        {
                            lFluide_Amont_List.Add((int)((IData_Distribution_Rafraichissement_Direct_Extension)lIRT_Data_Distribution_Rafraichissement_Direct).Id_Fl_Amont);
                        }

                    }
                }
                // A source with nothing attached is an error. The message form depends on whether
                // the source is built-in or an extension.
                if (lFluide_Amont_List.Count == 0)
                {
                    if (lIRT_Data_Source is RT_Data_Source_Amont)
                        throw new InputDataException("Aucun générateur n'a été connecté à la source amont", (RT_Data_Source_Amont)lIRT_Data_Source);
                    else
                        throw new InputDataException("Aucun générateur n'a été connecté à la source amont extension nommée : "+ lIRT_Data_Source.Name);

                }


                // For an extracted-air source, exactly one fluid entry is required, meaning one
                // attached element, unless a dual-fluid generator has appeared anywhere in the
                // generation.
                if (!lwSourceAmontBifluideUtilisee && lIRT_Data_Source.Id_Fl_Amont == RT_Type_Fluide.Air && lIRT_Data_Source.Source_Amont_Air == RT_Types_Source_Amont_Air.Air_Extrait && lFluide_Amont_List.Count != 1)
                {
                    throw new InputDataException("Il faut brancher un et un seul générateur thermodynamique sur une source amont air extrait", a_RTData_Generation);

                }

                // Every collected fluid must equal the first one. For example, [1, 1, 2] throws at
                // the third entry.
                int lFluide_Amont = 0;
                foreach (int lFluide_Gen in lFluide_Amont_List)
                {
                    if (lFluide_Gen != lFluide_Amont_List[0])
                    {
                        throw new InputDataException("Les générateurs connectés à la source amont n'ont pas une même type de fluide amont");
                    }
                }

                // This index is safe because the list was found non-empty above.
                lFluide_Amont = lFluide_Amont_List[0];

                // The common fluid must also match the fluid declared on the source itself.
                if (lFluide_Amont != (int)lIRT_Data_Source.Id_Fl_Amont)
                {
                    if (lIRT_Data_Source is RT_Data_Source_Amont)
                        throw new InputDataException(
                        "Les générateurs ne sont pas compatibles avec la source amont",
                        (RT_Data_Source_Amont)lIRT_Data_Source, nameof(RT_Data_Source_Amont.Id_Fl_Amont));
                    else
                        throw new InputDataException(
                        "Les générateurs ne sont pas compatibles avec la source amont extension nommée : " + lIRT_Data_Source.Name + ", Champ devant être modifié : Id_Fl_Amont");
                }

                // Built-in sources are converted, and registered extension sources are added as
                // they are. A source that is neither is not added at all.
                if (lIRT_Data_Source is RT_Data_Source_Amont)
                    vGeneration.Gestion_Regulation_Generation.Source_Amont_Collection.Add(Convert_Data_Source_Amont((RT_Data_Source_Amont)lIRT_Data_Source));
                else if (lIRT_Data_Source is IData_Source_Amont_Extension)
                {
                    // Membership is tested on the runtime type of the object against the
                    // registry's dictionary keys.
                    if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataSourceAmont().ContainsKey(lIRT_Data_Source.GetType()))
                        vGeneration.Gestion_Regulation_Generation.Source_Amont_Collection.Add(lIRT_Data_Source as NORBEMEX_Data_Source_Amont);
                    else
                        throw new NotAKnownExtension(lIRT_Data_Source.GetType());
                }
            }

            //verfif que tous les générateur sont reliés à une source amont
            foreach (IRT_Data_Generateur lRT_Gen in a_RTData_Generation.Generateur_Collection)
            {
                // Second pass over the input generators. Each thermodynamic generator, and each
                // half of a reversible unit, must appear in the list filled by the source loop.
                if (lRT_Gen is IData_Generateur_Thermodynamique)
                {
                    if (!lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)lRT_Gen))
                        throw new InputDataException("Le générateur thermodynamique " + lRT_Gen.Name + " (index:" + lRT_Gen.Index + ") n'est relié à aucune source amont.");
                }
                // Both halves of a reversible electric unit must be attached, and the message
                // names the missing half.
                if (lRT_Gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                {
                    if (!lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Chauffage))
                        throw new InputDataException("Le générateur thermodynamique " + lRT_Gen.Name + " (index:" + lRT_Gen.Index + ") n'est relié à aucune source amont pour le poste chauffage.");
                    if (!lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_Elec_Autre)lRT_Gen).Generateur_Thermo_Refroidissement))
                        throw new InputDataException("Le générateur thermodynamique " + lRT_Gen.Name + " (index:" + lRT_Gen.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");
                }
                // The same per-half requirement applies to reversible gas absorption units.
                if (lRT_Gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                {
                    if (!lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Chauffage))
                        throw new InputDataException("Le générateur thermodynamique " + lRT_Gen.Name + " (index:" + lRT_Gen.Index + ") n'est relié à aucune source amont pour le poste chauffage.");
                    if (!lData_Gen_with_Source_Amont.Contains(((RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)lRT_Gen).Generateur_Thermo_Refroidissement))
                        throw new InputDataException("Le générateur thermodynamique " + lRT_Gen.Name + " (index:" + lRT_Gen.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");
                }

            }

            // Applies the same attachment requirement to the thermodynamic sources of the storage
            // tank.
            foreach (RT2012.Extensions.Production_Stockage.IRT_Data_Production_Stockage lIRT_Data_Ballon in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                // Reads the first base source again without a count check, as the source loop did.
                IRT_Data_Source_Ballon_Base ln_Data_Source_Ballon_Base = lIRT_Data_Ballon.Source_Ballon_Base_Collection[0];
                if (ln_Data_Source_Ballon_Base is IData_Generateur_Thermodynamique)
                {
                    // A base source that also serves ECS is exempt only when its function is pure
                    // ECS. Any other function requires an attached upstream source.
                    if (ln_Data_Source_Ballon_Base is IData_Service_ECS)
                    { 
                    if (((IData_Service_ECS)ln_Data_Source_Ballon_Base).Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS)
                            if (!lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Base))
                                throw new InputDataException(
                                    "Assemblage production-stockage: le générateur thermodynamique de base " + ln_Data_Source_Ballon_Base.Name + " (index:" + ln_Data_Source_Ballon_Base.Index + ") n'est relié à aucune source amont.");
                    }
                    // Sources of the thermodynamic base type are always required to be attached,
                    // whatever their function, which overrides the exemption above.
                    if (ln_Data_Source_Ballon_Base is RT_Data_Source_Ballon_Base_Thermodynamique)
                        if (!lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Base))
                            throw new InputDataException(
                                "Assemblage production-stockage: le générateur thermodynamique de base " + ln_Data_Source_Ballon_Base.Name + " (index:" + ln_Data_Source_Ballon_Base.Index + ") n'est relié à aucune source amont.");

                }

                // As in the source loop, only a single appoint source is checked.
                if (lIRT_Data_Ballon.Source_Ballon_Appoint_Collection != null)
                {
                    if (lIRT_Data_Ballon.Source_Ballon_Appoint_Collection.Count == 1)
                    {
                        RT2012.Extensions.PlugOut.IRT_Data_Source_Ballon_Appoint ln_Data_Source_Ballon_Appoint = lIRT_Data_Ballon.Source_Ballon_Appoint_Collection[0];
                        if (ln_Data_Source_Ballon_Appoint is IData_Generateur_Thermodynamique)
                        {
                            if (!lData_Gen_with_Source_Amont.Contains((IData_Generateur_Thermodynamique)ln_Data_Source_Ballon_Appoint))
                                throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique d'appoint " + ln_Data_Source_Ballon_Appoint.Name + " (index:" + ln_Data_Source_Ballon_Appoint.Index + ") n'est relié à aucune source amont.");
                        }
                    }

                }



            }


            //-----------------------
            //CONVERT DISTRIBUTION RAFRAICHISSEMENT
            //-----------------------
            if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count != 0)
            {
                // More than one direct cooling distribution is refused.
                if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count > 1)
                {
                    throw new InputDataException("Une seule distribution de rafraichissement direct est autorisée par generation");
                }
                IRT_Data_Distribution_Rafraichissement_Direct lRT_Data_Distribution_Raf_Direct = a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection[0];
                // Only registered extension types are accepted. The object itself is stored on the
                // generation rather than converted.
                if (Pool_ExtensionsManager.ExtensionsManager.ObtientTypesDataDistributionRafraichissementDirect().ContainsKey(lRT_Data_Distribution_Raf_Direct.GetType()))
                    vGeneration.Dist_Raf_Direct = lRT_Data_Distribution_Raf_Direct as NORBEMEX_Data_Distribution_Rafraichissement_Direct;
                else
                    throw new NotAKnownExtension(lRT_Data_Distribution_Raf_Direct.GetType());
            }



            // An empty generator collection is allowed only when a direct cooling distribution was
            // set just above.
            if (vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Count == 0 && vGeneration.Dist_Raf_Direct == null)
                throw new InputDataException("Génération: aucun générateur présent. Au moins un générateur doit être ajouté.", a_RTData_Generation);

            // Alternating priority requires all generators to share one function, the function of
            // the last element in the collection.
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes)
            {
                // The check runs only when the last element is a COMETH_Data_Generateur. Otherwise
                // no reference function is taken and the loop is skipped.
                if (vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Count > 0 &&
                    vGeneration.Gestion_Regulation_Generation.Generateur_Collection[vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur)
                {
                    RT_Types_Fonctionnements_Generateur lType = (vGeneration.Gestion_Regulation_Generation.Generateur_Collection[vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] as COMETH_Data_Generateur).Id_Fou_Gen;
                    foreach (NORBEMEX_Data_Generateur lData_gen in vGeneration.Gestion_Regulation_Generation.Generateur_Collection)
                    {
                        // For example, heating, heating, ECS fails on the third element because
                        // its function differs from heating.
                        if (lType != lData_gen.Id_Fou_Gen)
                            throw new InputDataException("Un mode de gestion alterné n'admet que des générateurs avec la même fonction (chauffage, refroidissement, ECS ou chauffage/ECS).", a_RTData_Generation);

                        // Dual heating/cooling generators are refused outright, even when all of
                        // them match.
                        if (lData_gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
                            throw new InputDataException("Un mode de gestion alterné n'admet que pas de générateurs bi-postes chauffage/refroidissement.", a_RTData_Generation);

                    }
                }
            }

            //------------------------------------
            // Calcul theta_wm_prodsto_ecs
            //------------------------------------
            {
                // The lowest ECS thermostat setpoint among the tank assemblies. It starts at 99.0
                // and stays there when no ECS-serving tank assembly exists.
                double lw_theta_wm_prodsto_ecs = 99.0;
                foreach (RT2012.Extensions.Production_Stockage.IRT_Data_Production_Stockage rt_prodsto in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    // The tank's own function, used for the dual-service heat pump check below.
                    RT_Id_FouGen_Mode1 Id_Fou_Sto = rt_prodsto.Id_Fou_Sto;

                    // Reads the last collection element without a count check, so this block
                    // assumes the generator collection is non-empty.
                    if (vGeneration.Gestion_Regulation_Generation.Generateur_Collection[vGeneration.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur)
                    {
                        foreach (NORBEMEX_Data_Generateur lData_gen in vGeneration.Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            if (lData_gen is COMETH_Data_Assemblage_Ballon_Generateur)
                            {
                                // Takes the ECS generator of the first exchanger assembly of the
                                // tank.
                                NORBEMEX_Data_Generateur lwGenECS = ((COMETH_Data_Assemblage_Ballon_Generateur)lData_gen).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS;

                                // A heat pump that serves ECS and heating and is thermodynamic may
                                // only feed a tank whose function is pure ECS.
                                if (lwGenECS is IData_Generateur_Thermodynamique && lwGenECS is IData_Service_ECS && lwGenECS is IData_Service_Chauffage)
                                {
                                    if (Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage || Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                                    {
                                        throw new InputDataException("La PAC double service ne peut pas être reliée à un ballon de stockage ayant une fonction de chauffage. Seul un ballon de stockage ECS est autorisé.");
                                    }
                                }

                                // Only assemblies whose function includes ECS feed into the
                                // minimum.
                                if (((COMETH_Data_Assemblage_Ballon_Generateur)lData_gen).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || ((COMETH_Data_Assemblage_Ballon_Generateur)lData_gen).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                                {
                                    // With two or more thermostats the second setpoint is used,
                                    // otherwise the first. For example, setpoints 45 and 55 give
                                    // min(99, 55) = 55.
                                    if (((COMETH_Data_Assemblage_Ballon_Generateur)lData_gen).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 1)
                                        lw_theta_wm_prodsto_ecs = Math.Min(lw_theta_wm_prodsto_ecs, ((COMETH_Data_Assemblage_Ballon_Generateur)lData_gen).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].theta_c);
                                    else
                                        lw_theta_wm_prodsto_ecs = Math.Min(lw_theta_wm_prodsto_ecs, ((COMETH_Data_Assemblage_Ballon_Generateur)lData_gen).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].theta_c);
                                }
                            }
                        }
                    }
                }

                // Stored on the regulation block for later engine use.
                vGeneration.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs = lw_theta_wm_prodsto_ecs;
            }

            //--------------------------------
            // GESTION MONTAGE EN PARALLELE
            //--------------------------------
            {
                // Counts heating-capable and cooling-capable generators among the non-tank
                // entries. A Chauffage_et_Refroidissement unit counts once in each total.
                int lNb_Gestion_Regulation_Generateur_Chauffage = 0;
                int lNb_Gestion_Regulation_Generateur_Refroidissement = 0;
                foreach (NORBEMEX_Data_Generateur lData_Gen in vGeneration.Gestion_Regulation_Generation.Generateur_Collection)
                {
                    // Tank assemblies and production/storage extensions are left out of the
                    // counts.
                    if(!(lData_Gen is COMETH_Data_Assemblage_Ballon_Generateur) && !(lData_Gen is IData_Production_Stockage_Extension) )
                    {
                        if (lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                        {
                            lNb_Gestion_Regulation_Generateur_Chauffage++;
                        }
                        if (lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || lData_Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                        {
                            lNb_Gestion_Regulation_Generateur_Refroidissement++;
                        }
                    }
                }

                // Idraccord_Gnr comes from the regulation block built at the start. A value of 0
                // is refused when either count is exactly 1. For example, 1 heating and 2 cooling
                // generators fail here, while 2 and 2 pass.
                if (vGeneration.Gestion_Regulation_Generation.Idraccord_Gnr == 0 && (lNb_Gestion_Regulation_Generateur_Chauffage == 1 || lNb_Gestion_Regulation_Generateur_Refroidissement == 1))
                {
                    throw new InputDataException("Génération: un seul générateur de chauffage et/ou de refroidissement est défini. Le paramètre Idraccord_gnr doit être fixé à 1 (pas de raccordement hydraulique des générateurs entre eux).", a_RTData_Generation, "Idraccord_gnr");
                }

            }

            // Reached only after every validation above has passed.
            return vGeneration;
        }
    }
}
