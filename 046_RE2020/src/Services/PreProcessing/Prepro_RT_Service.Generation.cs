/*
 * Converts one RT generation description into a COMETH generation while checking its consistency,
 * and throws InputDataException at the first rule that is broken. Generators are converted first
 * through Prepro_Generateur_Service. The single production/storage (ballon) element is then turned
 * into an assembly through Prepro_Ballon_Service, and both kinds land in the Generateur_Collection
 * of the regulation object built at the start. Each upstream source is checked against the fluids
 * of everything attached to it and converted, while a shared list records every thermodynamic
 * object found on some source. That list drives the later checks that no thermodynamic generator
 * is left unattached, followed by checks on direct cooling, alternated priority, the minimum ECS
 * storage temperature and the hydraulic connection flag.
 */
using RE2020.Core;
using RE2020.ObjectManager;
using System;
using System.Collections.Generic;
using System.Linq;

using RE2020.Core.Engine;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Services (checks de cohérence, …) réalisés sur les elts RT
    /// </summary>
    internal partial class Prepro_RT_Service: COMETH_Objet
    {

        /// <summary>
        /// Conversion RT => COMETH Data_Generation
        /// </summary>

        #region Generation
        /// <summary>
        /// La conversion RT => COMETH, s'arrete au sources amants. La connexion avec les systèmes de
        /// Distribution sortants (Collectif ou Terminal) doit s'effectuer avec les méthodes 'Connect'
        /// </summary>
        internal COMETH_Data_Generation Convert_Data_Generation(RT_Data_Generation a_RTData_Generation, List<double> aOri_Alpha, List<double> aOri_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The result is filled step by step. Any exception thrown further down abandons it, so
            // the caller gets either a generation that passed every check or an exception.
            COMETH_Data_Generation lData_Generation = new COMETH_Data_Generation();

            lData_Generation.Name = a_RTData_Generation.Name;
            lData_Generation.Index = a_RTData_Generation.Index;
            // The regulation object is built before anything else. Its concrete type selects the
            // water-loop checks below, its Generateur_Collection and Source_Amont_Collection
            // receive every converted element, and its Idraccord_Gnr is read at the very end.
            lData_Generation.Gestion_Regulation_Generation = Convert_Data_Gestion_Regulation_Generation(a_RTData_Generation);

            //Controles générateurs thermodynamqiues sur boucle d'eau
            if (lData_Generation.Gestion_Regulation_Generation is COMETH_Data_Gestion_Regulation_Boucle_Eau)
            {
                // Both counters are summed over every pair of upstream source and RT generator.
                // With two sources and one generator that is not Elec_Autre, lcompteur_gn_boucle
                // reaches 2. With no upstream source at all, both stay at 0 and the first check
                // below fails.
                int lcompteur_gn_boucle = 0;
                int lcompteur_gn_reversible_boucle = 0;
                foreach (IRT_Data_Source_Amont lSource_Amont in a_RTData_Generation.Source_Amont_Collection)
                {
                    foreach (IRT_Data_Generateur lGen in a_RTData_Generation.Generateur_Collection)
                    {
                        if (lGen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                        {
                            // An Elec_Autre generator is counted only for a source whose index
                            // matches both its heating and its cooling source id. One with split
                            // ids adds to neither counter.
                            if ((lGen as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Ch == lSource_Amont.Index && (lGen as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Fr == lSource_Amont.Index)
                            {
                                // The Pac_Sour_Boucle_Eau category counts as the reversible loop
                                // heat pump. Any other category of a fully connected Elec_Autre
                                // counts as a loop heating generator.
                                if ((lGen as RT_Data_Generateur_Thermodynamique_Elec_Autre).Cat_Gen == E_Cat_Gen_Thermo_Elec_Rev.Pac_Sour_Boucle_Eau)
                                {
                                    lcompteur_gn_reversible_boucle++;
                                }
                                else
                                {
                                    lcompteur_gn_boucle++;
                                }
                            }
                        }
                        else
                        {
                            // A generator of any other type counts as a loop heating generator
                            // once per upstream source, whatever it is connected to.
                            lcompteur_gn_boucle++;
                        }
                    }
                }
                // The water-loop assembly needs at least one generator of each kind. The
                // heating-side message is checked first.
                if (lcompteur_gn_boucle == 0)
                {
                    throw new InputDataException("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur pour le chauffage de la boucle d'eau");
                }
                if (lcompteur_gn_reversible_boucle == 0)
                {
                    throw new InputDataException("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur thermodynamique réversible");
                }
            }

            // NB : les contraintes de taille des listes doivent être vérifiées par l'IHM.
            // Cela mérite une vérification dans le cas d'arrivée de fichiers XML externes.

            //Generateur_Collection
            foreach (IRT_Data_Generateur lGenerateur in a_RTData_Generation.Generateur_Collection)
            {
                // RT generators are converted in input order, so the converted collection follows
                // that order, and the storage assembly added afterwards sits after all of them;
                // later checks inspect the last element of this collection. Non-reversible
                // electric thermodynamic generators get two extra checks around the same
                // conversion the other types go through.
                if (lGenerateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    // This is rejected before conversion: such a generator set to ECS alone would
                    // serve instantaneous hot water, which is allowed only in association with a
                    // ballon.
                    if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible).Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        throw new InputDataException("Un générateur thermodynamique ne peut pas être utilisé en ECS instantannée, mais uniquement en association avec un ballon", (RT_Data_Generateur_Thermodynamique_Elec_NonReversible)lGenerateur, "Id_FouGen_Mod");
                    }
                    // A fresh Prepro_Generateur_Service is created for each call, and it receives
                    // the RT generation as context.
                    NORBEMEX_Data_Generateur lCOMETH_Generateur = new Prepro_Generateur_Service().
                        Create_Generateur(lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_NonReversible, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation);
                    lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(lCOMETH_Generateur);
                    // This check looks at the converted object rather than the input, so it runs
                    // after the Add. The exception abandons the whole conversion, so the partly
                    // filled result is never returned.
                    if (lCOMETH_Generateur is COMETH_Data_Generateur_ChauffeEauGaz || lCOMETH_Generateur is COMETH_Data_Generateur_AccumulateurGaz || lCOMETH_Generateur is COMETH_Data_Generateur_AccumulateurGaz)
                    {
                        throw new InputDataException("Les générateurs de type Chauffe-eau ou Accumulateur ne peuvent pas être utilisés en instantanné. Ils doivent être utilisés avec un ballon.", lGenerateur as RT_Data_Generateur_Combustion);
                    }
                }
                else
                {
                    // Every other generator type goes straight through Create_Generateur, with no
                    // extra check here.
                    lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Add(new Prepro_Generateur_Service().
                        Create_Generateur(lGenerateur, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation));
                }
            }
            // prod stockage
            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count > 1)
            {
                throw new InputDataException("Génération " + a_RTData_Generation.Index.ToString() + " : une génération ne doit pas contenir plus d'un élément de production/stockage (ballon)");
            }
            // The check just above allows at most one production/storage element, so this loop
            // runs zero or one time. The consistency check in its second case therefore sees
            // exactly the generators converted above.
            foreach (IRT_Data_Production_Stockage ras in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                // extension:
                if (ras is IData_Production_Stockage_Extension)
                {
                    (ras as IData_Production_Stockage_Extension).Assemblage_Echangeur_Generateur_Ballon_Collection = new COMETH_Data_Base_Collection<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
                    (ras as IData_Production_Stockage_Extension).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Echangeur_Generateur_Base(ras, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation, 0.0));
                    // An extension ballon gets a fresh assembly list holding the base exchanger
                    // assembly. An appoint assembly is added only when appoint sources exist, and
                    // a null collection counts the same as an empty one. Both assemblies are built
                    // with 0.0 as the last argument. The extension object itself then joins the
                    // generator collection, and continue skips the switch on RT ballon types.
                    if (ras.Source_Ballon_Appoint_Collection is not null)
                        if (ras.Source_Ballon_Appoint_Collection.Count > 0)
                            (ras as IData_Production_Stockage_Extension).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Echangeur_Generateur_Appoint(ras, 0.0));
                    lData_Generation.Gestion_Regulation_Generation
                    .Generateur_Collection.Add(ras as NORBEMEX_Data_Generateur);
                    continue;
                }
                // Each RT ballon type maps to one Prepro_Ballon_Service factory, whose assembly is
                // added as a generator. A type that is not listed falls to default and adds
                // nothing, without error.
                switch ((ras as RT_Data_Production_Stockage).Type_prod_stockage)
                {
                    case RT_Type_Ballon.Base_sans_appoint:
                        lData_Generation.Gestion_Regulation_Generation
                            .Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_BaseSeule(ras as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation));
                        break;
                    // Only this configuration is checked before building. The ballon's function is
                    // compared with the functions of the generators already converted above, which
                    // act as its separate instantaneous appoints.
                    case RT_Type_Ballon.Base_plus_appoint_separe_instantanne:
                        // vérification cohérence:
                        bool lEcs_Gen = false;
                        bool lCh_Gen = false;
                        bool lEcs_Bal = false;
                        bool lCh_Bal = false;
                        // Chauffage_et_ECS sets both ballon flags, so such a ballon needs both ECS
                        // and heating coverage from the generators.
                        if (ras.Id_Fou_Sto == RT_Id_FouGen_Mode1.ECS || ras.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                        {
                            lEcs_Bal = true;
                        }
                        if (ras.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage || ras.Id_Fou_Sto == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                        {
                            lCh_Bal = true;
                        }
                        // recherche si il y a au moins un générateur d'appoint, ecs ou chauffage ou chauffage/ecs
                        foreach (NORBEMEX_Data_Generateur lGenerateur_appoint in lData_Generation.Gestion_Regulation_Generation.Generateur_Collection)
                        {
                            // A single Chauffage_et_ECS generator sets both generator flags. The
                            // flags only record that at least one generator of each function
                            // exists.
                            if (lGenerateur_appoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || lGenerateur_appoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                                lEcs_Gen = true;
                            if (lGenerateur_appoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || lGenerateur_appoint.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                                lCh_Gen = true;
                        }
                        // Example: a ballon with Id_Fou_Sto Chauffage_et_ECS and only an ECS
                        // generator leaves lCh_Gen false, so the heating message below is raised.
                        if (lEcs_Bal == true && lEcs_Gen == false)
                        {
                            throw new InputDataException("Génération ECS (index: " + a_RTData_Generation.Index
                            + ", nom: " + a_RTData_Generation.Name + "): un ballon de stockage a été défini en configuration base et appoint séparé instantanné alors que aucun générateur d'appoint n'a été introduit dans la génération.");
                        }
                        if (lCh_Bal == true && lCh_Gen == false)
                        {
                            throw new InputDataException("Génération en chauffage (index: " + a_RTData_Generation.Index
                                                                + ", nom: " + a_RTData_Generation.Name + "): un ballon de stockage a été défini en configuration base et appoint séparé instantanné alors que aucun générateur d'appoint n'a été introduit dans la génération.");
                        }

                        // Unlike the base-only and integrated cases, this factory call does not
                        // receive the RT generation.
                        lData_Generation.Gestion_Regulation_Generation
                            .Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_Base_AS_Instantane(ras as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                        break;
                    case RT_Type_Ballon.Base_plus_appoint_integre:
                        lData_Generation.Gestion_Regulation_Generation
                            .Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_Base_et_Appoint(ras as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, a_RTData_Generation));
                        break;
                    case RT_Type_Ballon.Base_plus_appoint_dans_stockage_separe:
                        lData_Generation.Gestion_Regulation_Generation
                            .Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_Ballon_AS_Ballon(ras as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                        break;
                    case RT_Type_Ballon.SSC_avec_appoint_chauffage_par_systeme_independant:
                        lData_Generation.Gestion_Regulation_Generation
                            .Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_SSC_ap_ch_Independant(ras as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                        break;
                    case RT_Type_Ballon.SSC_avec_appoint_chauffage_raccorde:
                        lData_Generation.Gestion_Regulation_Generation
                            .Generateur_Collection.Add(new Prepro_Ballon_Service().Create_Assemblage_SSC_ap_ch_Raccorde(ras as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                        break;
                    default:
                        break;
                }
            }

            //Source_Amont_Collection
            List<IData_Generateur_Thermodynamique> lThermo_Collec = new List<IData_Generateur_Thermodynamique>();
            // lThermo_Collec spans all upstream sources. It gathers every thermodynamic generator,
            // sub-generator or ballon source found attached to some source, each once thanks to
            // the Contains checks, and is read after the loop to find unattached ones. lResEnPlus
            // becomes true as soon as a generator of one of the four multi-part types is met,
            // whatever source it uses. It is never reset, so the extract-air rule is then skipped
            // for that source and every later one.
            bool lResEnPlus = false;
            // For each source, lListGenFluide is rebuilt and collects as an int the upstream fluid
            // of every element attached to the source. Its first entry is the reference for the
            // fluid checks at the end of the loop.
            foreach (IRT_Data_Source_Amont lSource_Amont in a_RTData_Generation.Source_Amont_Collection)
            {
                /// Récupère la liste de toutes les fluides amont qui sont apportés à la source amont
                /// <para> Si la liste ne contient pas de valeurs, pas de génrateurs sont connéctés à la source amonte</para>
                /// <para> Si la liste contient plus nd'une valeurs, génrateurs ayant des fluides amonts diff. sont connectés </para>
                /// <para> Si la liste contient une seule valeur, càd. le type de fluide et ici on vérifie si le type de fluide de la source amont est à gal à celui-ci </para>
                var lListGenFluide = new List<int>(0);

                // Vérifie que les générateurs connectés à la source sont aussi les bons
                foreach (IRT_Data_Generateur lGenerateur in a_RTData_Generation.Generateur_Collection)
                {
                    // A plain thermodynamic generator is attached when its own Id_Source_Amont
                    // equals this source's Index.
                    if (lGenerateur is IData_Generateur_Thermodynamique && (lGenerateur as IData_Generateur_Thermodynamique).Id_Source_Amont == lSource_Amont.Index)
                    {
                        lListGenFluide.Add((int)(lGenerateur as IData_Generateur_Thermodynamique).Id_Fl_Amont);

                        if (!lThermo_Collec.Contains(lGenerateur as IData_Generateur_Thermodynamique))
                            lThermo_Collec.Add(lGenerateur as IData_Generateur_Thermodynamique);
                    }
                    // Multi-part generators are checked part by part. The heating and cooling
                    // sub-generators each carry their own source id, so they may hang on different
                    // sources, and each attached part is recorded separately in lThermo_Collec.
                    if (lGenerateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                    {
                        lResEnPlus = true;
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage);
                        }
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement);
                        }
                    }
                    // The same per-part handling applies to the reversible gas absorption type,
                    // and below to both gas engine types, whose parts are named
                    // Generateur_Thermo_MG_... and Generateur_Thermo_MG_Avec_ECS_....
                    if (lGenerateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                    {
                        lResEnPlus = true;
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage);
                        }
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement);
                        }
                    }
                    if (lGenerateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
                    {
                        lResEnPlus = true;
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage.Id_Fl_Amont);
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage);
                        }
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement.Id_Fl_Amont);
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement);
                        }
                    }
                    if (lGenerateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                    {
                        lResEnPlus = true;
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Fl_Amont);
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage);
                        }
                        if ((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Fl_Amont);
                            lListGenFluide.Add((int)(lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement.Id_Fl_Amont);
                            if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement))
                                lThermo_Collec.Add((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement);
                        }
                    }
                }
                // Vérifie que les ballons connectés à la source sont aussi les bons
                foreach (IRT_Data_Production_Stockage lProductionStockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    // Only the first base source of each ballon is tested for attachment. The
                    // indexing assumes the base collection holds at least one entry.
                    IRT_Data_Source_Ballon_Base lSource_Ballon_Bse = lProductionStockage.Source_Ballon_Base_Collection[0];
                    if (lSource_Ballon_Bse is IData_Generateur_Thermodynamique && (lSource_Ballon_Bse as IData_Generateur_Thermodynamique).Id_Source_Amont == lSource_Amont.Index)
                    {
                        lListGenFluide.Add((int)(lSource_Ballon_Bse as IData_Generateur_Thermodynamique).Id_Fl_Amont);
                        if (!lThermo_Collec.Contains(lSource_Ballon_Bse as IData_Generateur_Thermodynamique))
                        {
                            lThermo_Collec.Add(lSource_Ballon_Bse as IData_Generateur_Thermodynamique);
                        }
                    }
                    // An appoint source is examined only when there is exactly one. With none, or
                    // with several, no appoint fluid is recorded here.
                    if (lProductionStockage.Source_Ballon_Appoint_Collection != null && lProductionStockage.Source_Ballon_Appoint_Collection.Count == 1)
                    {
                        IRT_Data_Source_Ballon_Appoint lSource_Ballon_Appoint = lProductionStockage.Source_Ballon_Appoint_Collection[0];
                        if (lSource_Ballon_Appoint is IData_Generateur_Thermodynamique && (lSource_Ballon_Appoint as IData_Generateur_Thermodynamique).Id_Source_Amont == lSource_Amont.Index)
                        {
                            lListGenFluide.Add((int)(lSource_Ballon_Appoint as IData_Generateur_Thermodynamique).Id_Fl_Amont);
                            if (!lThermo_Collec.Contains(lSource_Ballon_Appoint as IData_Generateur_Thermodynamique))
                            {
                                lThermo_Collec.Add(lSource_Ballon_Appoint as IData_Generateur_Thermodynamique);
                            }
                        }
                    }

                    // affecte dans les sources ballon, la référence au ballon prod stockage
                    if (lProductionStockage.Source_Ballon_Appoint_Collection != null && lProductionStockage.Source_Ballon_Appoint_Collection.Count > 0)
                    {
                        // Every appoint and base source gets its ballon's Index as parent id. This
                        // sits inside the upstream source loop, so it is repeated once per source
                        // with the same value, and it does not happen at all when the generation
                        // has no upstream source.
                        foreach (IRT_Data_Source_Ballon_Appoint lSource_Ballon_Appoint in lProductionStockage.Source_Ballon_Appoint_Collection)
                        {
                            lSource_Ballon_Appoint.Id_Parent_Production_Stockage = lProductionStockage.Index;
                        }
                    }
                    if (lProductionStockage.Source_Ballon_Base_Collection.Count > 0)
                    {
                        foreach (IRT_Data_Source_Ballon_Base lSource_Ballon_Base in lProductionStockage.Source_Ballon_Base_Collection)
                        {
                            lSource_Ballon_Base.Id_Parent_Production_Stockage = lProductionStockage.Index;
                        }
                    }
                }

                // Rafrachissement direct
                foreach (IRT_Data_Distribution_Rafraichissement_Direct lDist in a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection)
                {
                    // Only direct cooling distributions of the extension type supply a fluid. They
                    // count as attached elements, so a source used only by such a distribution
                    // passes the empty-list check.
                    if (lDist is IData_Distribution_Rafraichissement_Direct_Extension && lDist.Id_Source_Amont == lSource_Amont.Index)
                    {
                        lListGenFluide.Add((int)(lDist as IData_Distribution_Rafraichissement_Direct_Extension).Id_Fl_Amont);
                    }
                }

                // Gestion erreurs déclenchées par pas de générateur rattaché à source amont
                if (lListGenFluide.Count == 0)
                {
                    // Every upstream source must have at least one attached element. This also
                    // guarantees that lListGenFluide[0] exists for the checks below.
                    if (lSource_Amont is RT_Data_Source_Amont)
                    {
                        throw new InputDataException("Aucun générateur n'a été connecté à la source amont", lSource_Amont as RT_Data_Source_Amont);
                    }
                    else
                    {
                        throw new InputDataException("Aucun générateur n'a été connecté à la source amont extension nommée : " + lSource_Amont.Name);
                    }
                }

                // An air source of the extract-air kind must have exactly one fluid entry, that
                // is, one attached element. This applies only when no multi-part generator has
                // been met so far.
                if (lResEnPlus == false && lSource_Amont.Id_Fl_Amont == RT_Type_Fluide.Air && lSource_Amont.Source_Amont_Air == RT_Types_Source_Amont_Air.Air_Extrait && lListGenFluide.Count != 1)
                {
                    throw new InputDataException("Il faut brancher un et un seul générateur thermodynamique sur une source amont air extrait", a_RTData_Generation);
                }

                // Gestion erreurs déclenchées par fluides différents pour plusieurs générateurs connectés à une source amont
                // ATTENTION : si les Ventilo_Convecteurs bicorps ou les BSH 2T sont autorisés de se connecter à la même source amont,
                //             il conviendra de mettre à jour le test ci-dessous
                foreach (int fluide in lListGenFluide)
                {
                    // Each fluid must equal the first one. For example, entries [1, 1, 2] throw
                    // when the 2 is reached, whatever order the elements were met in.
                    if (fluide != lListGenFluide[0])
                    {
                        throw new InputDataException("Les générateurs connectés à la source amont n'ont pas une même type de fluide amont");
                    }
                }

                // Gestion erreurs déclenchées par une incohérence du fluide entre les générateurs et la source amont connectée
                if (lListGenFluide[0] != (int)lSource_Amont.Id_Fl_Amont)
                {
                    // All entries agree at this point, so comparing the first with the source's
                    // own Id_Fl_Amont checks every attached element against the source.
                    if (lSource_Amont is RT_Data_Source_Amont)
                    {
                        throw new InputDataException("Les générateurs ne sont pas compatibles avec la source amont", lSource_Amont as RT_Data_Source_Amont, "Id_Fl_Amont");
                    }
                    else
                    {
                        throw new InputDataException("Les générateurs ne sont pas compatibles avec la source amont extension nommée : " + lSource_Amont.Name + ", Champ devant être modifié : Id_Fl_Amont");
                    }
                }

                // RT sources are converted by Convert_Data_Source_Amont. Extension sources are
                // added as they are, but only when their runtime type is registered with the
                // extensions manager; otherwise NotAKnownObject is thrown. A source of neither
                // kind passes the checks and is not added.
                if (lSource_Amont is RT_Data_Source_Amont)
                {
                    lData_Generation.Gestion_Regulation_Generation.Source_Amont_Collection.Add(Convert_Data_Source_Amont(lSource_Amont as RT_Data_Source_Amont));
                }
                else if (lSource_Amont is IData_Source_Amont_Extension)
                {
                    if (Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataSourceAmont().ContainsKey(lSource_Amont.GetType()))
                    {
                        lData_Generation.Gestion_Regulation_Generation.Source_Amont_Collection.Add(lSource_Amont as NORBEMEX_Data_Source_Amont);
                    }
                    else
                    {
                        throw new NotAKnownObject(lSource_Amont.GetType());
                    }
                }
            }

            // At this point every upstream source has been processed. Any thermodynamic generator
            // still missing from the collected list is linked to no source at all. The
            // Jalvaviksystem types are exempt from this rule.
            foreach (IRT_Data_Generateur lGenerateur in a_RTData_Generation.Generateur_Collection)
            {
                // Verif que le générateur thermodynamique est bien connecté à une source amont
                if ((lGenerateur is IData_Generateur_Thermodynamique) && !(lGenerateur is Jalvaviksystem_SS_Data_ECS) && !(lGenerateur is Jalvaviksystem_SS_Data) && !lThermo_Collec.Contains(lGenerateur as IData_Generateur_Thermodynamique))
                {
                    throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont.");
                }
                // For the multi-part types, each part must itself appear in lThermo_Collec. A
                // generator whose heating part hangs on a source while its cooling part hangs on
                // none is still rejected, and the message names the missing post. The three blocks
                // below apply the same rule to the other multi-part types.
                if (lGenerateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                {
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");
                    }
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");
                    }
                }
                if (lGenerateur is RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible)
                {
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Chauffage))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");
                    }
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible).Generateur_Thermo_Refroidissement))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");
                    }
                }
                if (lGenerateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible)
                {
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Chauffage))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");
                    }
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Reversible).Generateur_Thermo_MG_Refroidissement))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");
                    }
                }
                if (lGenerateur is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Chauffage))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste chauffage.");
                    }
                    if (!lThermo_Collec.Contains((lGenerateur as RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible).Generateur_Thermo_MG_Avec_ECS_Refroidissement))
                    {
                        throw new InputDataException("Le générateur thermodynamique " + lGenerateur.Name + " (index:" + lGenerateur.Index + ") n'est relié à aucune source amont pour le poste refroidissement.");
                    }
                }
            }
            // Ballon sources are checked after the generators, against the same lThermo_Collec.
            foreach (IRT_Data_Production_Stockage lProductionStockage in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {

                IRT_Data_Source_Ballon_Base lSource_Ballon_Base = lProductionStockage.Source_Ballon_Base_Collection[0];
                if (lSource_Ballon_Base is IData_Generateur_Thermodynamique)
                {
                    // A thermodynamic base source that also serves ECS must be attached unless its
                    // Id_Fou_Gen is ECS alone. A base of type
                    // RT_Data_Source_Ballon_Base_Thermodynamique must be attached in every case.
                    // An ECS-only base of another type may therefore have no upstream source.
                    if (lSource_Ballon_Base is IData_Service_ECS && (lSource_Ballon_Base as IData_Service_ECS).Id_Fou_Gen != RT_Types_Fonctionnements_Generateur.ECS && !lThermo_Collec.Contains(lSource_Ballon_Base as IData_Generateur_Thermodynamique))
                    {
                        throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique de base " + lSource_Ballon_Base.Name
                        + " (index:" + lSource_Ballon_Base.Index + ") n'est relié à aucune source amont.");
                    }
                    else if (lSource_Ballon_Base is RT_Data_Source_Ballon_Base_Thermodynamique && !lThermo_Collec.Contains(lSource_Ballon_Base as IData_Generateur_Thermodynamique))
                    {
                        throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique de base " + lSource_Ballon_Base.Name
                        + " (index:" + lSource_Ballon_Base.Index + ") n'est relié à aucune source amont.");
                    }
                }

                // As in the source loop, the appoint is checked only when exactly one is defined.
                if (lProductionStockage.Source_Ballon_Appoint_Collection != null && lProductionStockage.Source_Ballon_Appoint_Collection.Count == 1)
                {
                    IRT_Data_Source_Ballon_Appoint lSource_Ballon_Appoint = lProductionStockage.Source_Ballon_Appoint_Collection[0];
                    if (lSource_Ballon_Appoint is IData_Generateur_Thermodynamique && !lThermo_Collec.Contains(lSource_Ballon_Appoint as IData_Generateur_Thermodynamique))
                    {
                        throw new InputDataException("Assemblage production-stockage: le générateur thermodynamique d'appoint " + lSource_Ballon_Appoint.Name
                        + " (index:" + lSource_Ballon_Appoint.Index + ") n'est relié à aucune source amont.");
                    }
                }
            }

            // A generation may hold at most one direct cooling distribution. It is stored as
            // Dist_Raf_Direct only when its runtime type is registered with the extensions
            // manager; otherwise NotAKnownObject is thrown.
            if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count != 0)
            {
                if (a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection.Count > 1)
                {
                    throw new InputDataException("Une seule distribution de rafraichissement direct est autorisée par generation");
                }
                IRT_Data_Distribution_Rafraichissement_Direct lRt_Dist_Raf_Direct = a_RTData_Generation.Distribution_Rafraichissement_Direct_Collection[0];
                if (Pool_ObjectFactory.ExtensionsManager.ObtientTypesDataDistributionRafraichissementDirect().ContainsKey(lRt_Dist_Raf_Direct.GetType()))
                {
                    lData_Generation.Dist_Raf_Direct = lRt_Dist_Raf_Direct as NORBEMEX_Data_Distribution_Rafraichissement_Direct;
                }
                else
                {
                    throw new NotAKnownObject(lRt_Dist_Raf_Direct.GetType());
                }
            }

            // Erreur stoppante si pas de générateur dans la génération:
            if (lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count == 0 && lData_Generation.Dist_Raf_Direct == null)
            {
                // A generation holding only a direct cooling distribution, with no generator and
                // no ballon assembly, is accepted.
                throw new InputDataException("Génération: aucun générateur présent. Au moins un générateur doit être ajouté.", a_RTData_Generation);
            }

            // Test si tous les générateurs sont du même type si gestion alternée
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes && lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count > 0 && lData_Generation.Gestion_Regulation_Generation.Generateur_Collection[lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur)
            {
                // This check runs only when the last converted element is a
                // COMETH_Data_Generateur, and that element's Id_Fou_Gen is the reference. Example:
                // functions [Chauffage, ECS] give reference ECS and throw at the first element.
                // Two Chauffage_et_Refroidissement generators pass the equality test but throw on
                // the second rule.
                RT_Types_Fonctionnements_Generateur type_gen = (lData_Generation.Gestion_Regulation_Generation.Generateur_Collection[lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] as COMETH_Data_Generateur).Id_Fou_Gen;
                foreach (NORBEMEX_Data_Generateur lGenerateur in lData_Generation.Gestion_Regulation_Generation.Generateur_Collection)
                {
                    if (type_gen != lGenerateur.Id_Fou_Gen)
                    {
                        throw new InputDataException("Un mode de gestion alterné n'admet que des générateurs avec la même fonction (chauffage, refroidissement, ECS ou chauffage/ECS).", a_RTData_Generation);
                    }
                    if (lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
                    {
                        throw new InputDataException("Un mode de gestion alterné n'admet que pas de générateurs bi-postes chauffage/refroidissement.", a_RTData_Generation);
                    }
                }
            }

            // Theta_Ballon_Min_Direct
            double lTheta_Ballon_min = 99;
            // The value 99 is kept when no ballon assembly serves ECS; otherwise the lowest set
            // point found wins. The outer loop runs once per production/storage element, of which
            // there is at most one.
            foreach (IRT_Data_Production_Stockage lProdStock in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                RT_Id_FouGen_Mode1 lFonctionnement = lProdStock.Id_Fou_Sto;
                // The generator scan runs only when the last converted element is a
                // COMETH_Data_Generateur.
                if (lData_Generation.Gestion_Regulation_Generation.Generateur_Collection[lData_Generation.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur)
                {
                    foreach (NORBEMEX_Data_Generateur lGenerateur in lData_Generation.Gestion_Regulation_Generation.Generateur_Collection)
                    {
                        if (lGenerateur is COMETH_Data_Assemblage_Ballon_Generateur)
                        {
                            // The first exchanger assembly of the ballon holds the base generator.
                            // A base that is thermodynamic and serves both ECS and heating is a
                            // dual-service heat pump, which may not feed a ballon whose function
                            // includes heating.
                            NORBEMEX_Data_Generateur lGenBase = (lGenerateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Assemblage_Echangeur_Generateur_Ballon_Collection[0].IGenerateur_ECS;
                            if (lGenBase is IData_Generateur_Thermodynamique && lGenBase is IData_Service_ECS && lGenBase is IData_Service_Chauffage)
                            {
                                if (lFonctionnement == RT_Id_FouGen_Mode1.Chauffage || lFonctionnement == RT_Id_FouGen_Mode1.Chauffage_et_ECS)
                                {
                                    throw new InputDataException("La PAC double service ne peut pas être reliée à un ballon de stockage ayant une fonction de chauffage. Seul un ballon de stockage ECS est autorisé.");

                                }
                            }
                            if ((lGenerateur as COMETH_Data_Assemblage_Ballon_Generateur).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS || (lGenerateur as COMETH_Data_Assemblage_Ballon_Generateur).Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                            {
                                // With several thermostats, the second set point is used;
                                // otherwise the first. Example: thermostats with theta_c 55 then
                                // 50 give min(99, 50) = 50, which becomes Theta_Wm_ProdSto_Ecs.
                                if ((lGenerateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection.Count > 1)
                                {
                                    lTheta_Ballon_min = Math.Min(lTheta_Ballon_min, (lGenerateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[1].theta_c);
                                }
                                else
                                {
                                    lTheta_Ballon_min = Math.Min(lTheta_Ballon_min, (lGenerateur as COMETH_Data_Assemblage_Ballon_Generateur).Assemblage_Ballon.Gestion_Regulation_Thermostat_Ballon_Collection[0].theta_c);
                                }
                            }
                        }
                    }
                }
            }
            lData_Generation.Gestion_Regulation_Generation.Theta_Wm_ProdSto_Ecs = lTheta_Ballon_min;

            // If gestion raccordement hydraulique = 0, controle si plusieurs generateurs chauffage,
            // renvoyer une erreur
            int nb_gn_ch = 0;
            int nb_gn_rfr = 0;
            // Heating and cooling generators are counted outside ballon assemblies and extension
            // ballons. A generator whose function covers both, such as
            // Chauffage_et_Refroidissement, adds to both counters.
            foreach (NORBEMEX_Data_Generateur lGenerateur in lData_Generation.Gestion_Regulation_Generation.Generateur_Collection)
            {
                if (!((lGenerateur is COMETH_Data_Assemblage_Ballon_Generateur) || (lGenerateur is IData_Production_Stockage_Extension)))     //Assemblage ballon générateur déjà pris en compte dans la gestion en raccordement hydraulique séparé
                {
                    if (lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS || lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    {
                        nb_gn_ch++;
                    }
                    if (lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || lGenerateur.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                    {
                        nb_gn_rfr++;
                    }
                }
            }
            // When Idraccord_Gnr is 0, exactly one heating generator or exactly one cooling
            // generator is rejected. Example: one Chauffage generator and no cooling gives
            // nb_gn_ch = 1 and throws, while two heating generators and none for cooling pass.
            if (lData_Generation.Gestion_Regulation_Generation.Idraccord_Gnr == 0)
            {
                if (nb_gn_ch == 1 || nb_gn_rfr == 1)
                {
                    throw new InputDataException("Génération: un seul générateur de chauffage et/ou de refroidissement est défini. Le paramètre Idraccord_gnr doit être fixé à 1 (pas de raccordement hydraulique des générateurs entre eux).", a_RTData_Generation, "Idraccord_gnr");
                }
            }
            return lData_Generation;
        }

        #endregion

    }
}
