/*
 * Builds engine-side calculation objects for extension data objects and wires them into the
 * simulation of one thread. The constructor fetches that thread's scheduler, climate and
 * near-environment objects from their pools, and fills the shared TitreVList registry if it is
 * still empty. Most Ajoute methods look up the data object's runtime type name in
 * TitreVList.KwnowTitresV and create the first engine type registered for it by reflection. They
 * then hand it the data, inject scheduler and climate values through AjouteEntreesExtension, and
 * subscribe its handlers to mCadenceur. Some methods also link the new object into an output
 * record, the near environment or the engine project tree. Every method reads the three fields set
 * by the constructor, so construction must come first.
 */
using System;
using System.Reflection;
using System.Collections.Generic;
using RE2020.Core.Engine;
using RE2020.Core.Exceptions;

namespace RE2020.Core
{
    /// <summary>
    /// Classe permettant la création dynamique des objets d'extension.
    /// </summary>
    internal class ObjectFactory
    {
        /// <summary>
        /// Per-thread climate object; AjouteEntreesExtension reads from it the properties named by
        /// RT_SortieClimat attributes.
        /// </summary>
        internal COMETH_ClimatDuProjetCourant mClimat;
        /// <summary>
        /// Per-thread near environment; it receives the solar loops, masks and opaque-wall
        /// orientations that this factory registers.
        /// </summary>
        internal COMETH_Environnement_ProcheDuProjetCourant mEnvironnementProcheDuProjet;
        /// <summary>
        /// Per-thread scheduler: created engine objects are subscribed to its events, and
        /// AjouteEntreesExtension reads calendar values from it.
        /// </summary>
        internal COMETH_CadenceurDuProjetCourant mCadenceur;
        public EventHandler LoadDataGenerateurExtensions;
        #region constructeurs
        /// <summary>
        /// The managedThreadId selects which pooled scheduler, climate and environment this factory
        /// uses, so objects built here only join the simulation bound to that thread.
        /// </summary>
        internal ObjectFactory(int managedThreadId)
        {

            mCadenceur = COMETH_PoolDeCadenceur.get_Cadenceur(managedThreadId);
            mClimat = COMETH_PoolDeClimat.get_Climat(managedThreadId);
            mEnvironnementProcheDuProjet = COMETH_Environnement_Proche.get_Environnement_Proche(managedThreadId);

            // The registry of known types is shared, so it is filled only when still empty and
            // later factories reuse its entries; every lookup in the methods below depends on it
            // holding entries.
            if (TitreVList.KwnowTitresV.Count == 0)
            {
                TitreVList.AddKnownTitreV();
            }
        }
        #endregion
        #region gestion de la régulation
        public IMoteur_Gestion_Regulation_Thermostat_Ballon AjouteGestionRegulationThermostatBallonAuMoteur(IData_Gestion_Regulation_Thermostat_Ballon_Extension unGestionRegulationThermostatBallonExtension)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unGestionRegulationThermostatBallonExtension.GetType().Name);

            // The lookup uses the simple type name from GetType().Name, without namespace, and
            // IndexOf returns -1 when the data type is not registered.
            int indexOfAssociatedVolet = TitreVList.KwnowTitresV.TypeNames.IndexOf(unGestionRegulationThermostatBallonExtension.GetType().Name);
            // An entry is required and its CoreDictionnary must hold at least one engine type,
            // otherwise the else branch throws CoreCompositionException; only entry 0 of
            // CoreDictionnary is ever instantiated.
            if (indexOfAssociatedVolet > -1 && TitreVList.KwnowTitresV[indexOfAssociatedVolet].CoreDictionnary.Count > 0)
            {
                // Activator.CreateInstance needs a public parameterless constructor on the
                // registered type, and the cast throws InvalidCastException if that type does not
                // implement the requested extension interface.
                IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension aGestionRegulationThermostatBallon = (IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedVolet].CoreDictionnary[0].ObjectType);
                aGestionRegulationThermostatBallon.Data = unGestionRegulationThermostatBallonExtension;
                // Initialise runs after Data is set, so it can read the data, but before
                // AjouteEntreesExtension, so scheduler and climate inputs are not yet assigned
                // while it runs.
                aGestionRegulationThermostatBallon.Initialise();
                AjouteEntreesExtension(aGestionRegulationThermostatBallon);

                // The scheduler drives the object from here on: Init_OnNewHour is called on each
                // OnNewHour event and Termine on OnFinalization.
                mCadenceur.OnNewHour += aGestionRegulationThermostatBallon.Init_OnNewHour;
                mCadenceur.OnFinalization += aGestionRegulationThermostatBallon.Termine;
                return aGestionRegulationThermostatBallon;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unGestionRegulationThermostatBallonExtension.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion
        #region generateur instantane
        /// <summary>
        /// Same lookup, creation and wiring sequence as above, followed by linking the new
        /// generator into the given output record.
        /// </summary>
        public IMoteur_Generateur AjouteGenerateurInstantaneAuMoteur(IData_Generateur_Instantane_Extension unDataGenerateur, NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataGenerateur.GetType().Name);
            int indexOfAssociatedGenerateur = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataGenerateur.GetType().Name);
            if (indexOfAssociatedGenerateur > -1 && TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Generateur_Extension aGenerateur = (IMoteur_Generateur_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary[0].ObjectType);
                aGenerateur.Data = unDataGenerateur;
                aGenerateur.Initialise();
                AjouteEntreesExtension(aGenerateur);

                // The output record receives the generator, a flag marking the link, and the
                // generator's Id_En_Gen, which is read after Initialise and so holds whatever
                // value Initialise left.
                aData_Sortie_Generateur.Generateur_Extension_Associe = aGenerateur;
                aData_Sortie_Generateur.IsAssociatedToGenerateurExtension = true;
                aData_Sortie_Generateur.O_Id_En_Gen = aGenerateur.Id_En_Gen;
                #endregion
                mCadenceur.OnNewHour += aGenerateur.Init_OnNewHour;
                mCadenceur.OnFinalization += aGenerateur.Termine;
                return aGenerateur;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataGenerateur.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion
        #region source du ballon
        /// <summary>
        /// This overload is selected by the data's static type; for base sources it also copies
        /// Id_Parent_Production_Stockage from the data onto the engine object.
        /// </summary>
        public IMoteur_Generateur AjouteSourceBallonAuMoteur(IData_Source_Ballon_Base_Extension unDataGenerateur, NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataGenerateur.GetType().Name);
            int indexOfAssociatedGenerateur = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataGenerateur.GetType().Name);
            if (indexOfAssociatedGenerateur > -1 && TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Generateur_Extension aGenerateur = (IMoteur_Generateur_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary[0].ObjectType);
                aGenerateur.Data = unDataGenerateur;
                // Copied before Initialise, so Initialise can already use the parent
                // production-storage identifier; it is read back through aGenerateur.Data, which
                // is the object assigned on the previous line.
                aGenerateur.Id_Parent_Production_Stockage = aGenerateur.Data.Id_Parent_Production_Stockage;
                aGenerateur.Initialise();
                AjouteEntreesExtension(aGenerateur);

                aData_Sortie_Generateur.Generateur_Extension_Associe = aGenerateur;
                aData_Sortie_Generateur.IsAssociatedToGenerateurExtension = true;
                aData_Sortie_Generateur.O_Id_En_Gen = aGenerateur.Id_En_Gen;
                #endregion
                mCadenceur.OnNewHour += aGenerateur.Init_OnNewHour;
                mCadenceur.OnFinalization += aGenerateur.Termine;
                return aGenerateur;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataGenerateur.GetType().ToString() + " a généré une erreur !\n");
        }
        /// <summary>
        /// Overload for top-up sources: same generator path, without the parent identifier copy.
        /// </summary>
        public IMoteur_Generateur AjouteSourceBallonAuMoteur(IData_Source_Ballon_Appoint_Extension unDataGenerateur, NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataGenerateur.GetType().Name);
            int indexOfAssociatedGenerateur = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataGenerateur.GetType().Name);
            if (indexOfAssociatedGenerateur > -1 && TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Generateur_Extension aGenerateur = (IMoteur_Generateur_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary[0].ObjectType);
                aGenerateur.Data = unDataGenerateur;
                aGenerateur.Initialise();
                AjouteEntreesExtension(aGenerateur);

                aData_Sortie_Generateur.Generateur_Extension_Associe = aGenerateur;
                aData_Sortie_Generateur.IsAssociatedToGenerateurExtension = true;
                aData_Sortie_Generateur.O_Id_En_Gen = aGenerateur.Id_En_Gen;
                #endregion
                mCadenceur.OnNewHour += aGenerateur.Init_OnNewHour;
                mCadenceur.OnFinalization += aGenerateur.Termine;
                return aGenerateur;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataGenerateur.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion source du ballon
        #region source amont
        /// <summary>
        /// Upstream sources go through the lookup, creation, Initialise and input steps, but have
        /// no output record to link.
        /// </summary>
        public IMoteur_Source_Amont AjouteSourceAmontAuMoteur(IData_Source_Amont_Extension unDataSourceAmont)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataSourceAmont.GetType().Name);
            int indexOfAssociatedSourceAmont = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataSourceAmont.GetType().Name);
            if (indexOfAssociatedSourceAmont > -1 && TitreVList.KwnowTitresV[indexOfAssociatedSourceAmont].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Source_Amont_Extension aSourceamont = (IMoteur_Source_Amont_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedSourceAmont].CoreDictionnary[0].ObjectType);
                aSourceamont.Data = unDataSourceAmont;
                aSourceamont.Initialise();
                AjouteEntreesExtension(aSourceamont);
                #endregion
                mCadenceur.OnNewHour += aSourceamont.Init_OnNewHour;
                mCadenceur.OnFinalization += aSourceamont.Termine;
                return aSourceamont;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataSourceAmont.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion
        #region ventilation mecanique
        /// <summary>
        /// Mechanical ventilation objects get no Initialise call here; they only receive data and
        /// inputs before being linked to the output record and subscribed.
        /// </summary>
        public IMoteur_Ventilation_Mecanique AjouteVentilationMecaniqueAuMoteur(IData_Ventilation_Mecanique_Extension unDataVentilationMecanique, NORBEMEX_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilateur_Mecanique)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataVentilationMecanique.GetType().Name);
            int indexOfAssociatedGenerateur = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataVentilationMecanique.GetType().Name);
            if (indexOfAssociatedGenerateur > -1 && TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Ventilation_Mecanique_Extension aVentilationMecanique = (IMoteur_Ventilation_Mecanique_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedGenerateur].CoreDictionnary[0].ObjectType);
                aVentilationMecanique.Data = unDataVentilationMecanique;
                AjouteEntreesExtension(aVentilationMecanique);

                // The output record gets a reference to the engine object, and the flag marks that
                // this link exists.
                aData_Sortie_Ventilateur_Mecanique.Ventilation_Mecanique_Extension_Associe = aVentilationMecanique;
                aData_Sortie_Ventilateur_Mecanique.IsAssociatedToVentilationMecaniqueExtension = true;
                #endregion
                mCadenceur.OnNewHour += aVentilationMecanique.Init_OnNewHour;
                mCadenceur.OnFinalization += aVentilationMecanique.Termine;
                return aVentilationMecanique;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataVentilationMecanique.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion
        #region distribution intergroupe generale
        /// <summary>
        /// No Initialise call in this path; instead the engine object takes its Index from the
        /// data.
        /// </summary>
        public IMoteur_Distribution_Intergroupe_ECS AjouteDistributionIntergroupeEcsAuMoteur(IData_Distribution_Intergroupe_ECS_Extension unDataDistributionIntergroupeEcs)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataDistributionIntergroupeEcs.GetType().Name);
            int indexOfAssociatedDistrib = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataDistributionIntergroupeEcs.GetType().Name);
            if (indexOfAssociatedDistrib > -1 && TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Distribution_Intergroupe_ECS_Extension aDistrib = (IMoteur_Distribution_Intergroupe_ECS_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary[0].ObjectType);
                aDistrib.Data = unDataDistributionIntergroupeEcs;
                // The data must also implement IRT_Data_Distribution_Intergroupe_ECS, otherwise
                // this cast throws InvalidCastException before anything is subscribed.
                aDistrib.Index = ((IRT_Data_Distribution_Intergroupe_ECS)unDataDistributionIntergroupeEcs).Index;
                AjouteEntreesExtension(aDistrib);
                #endregion
                mCadenceur.OnNewHour += aDistrib.Init_OnNewHour;
                mCadenceur.OnFinalization += aDistrib.Termine;
                return aDistrib;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionIntergroupeEcs.GetType().ToString() + " a généré une erreur !\n");
        }
        /// <summary>
        /// Buffer spaces take the shortest path: data, inputs and subscriptions, with neither
        /// Initialise nor Index.
        /// </summary>
        public IMoteur_Espace_Tampon AjouteEspaceTamponAuMoteur(IData_Espace_Tampon_Extension unDataEspaceTampon)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataEspaceTampon.GetType().Name);
            int indexOfAssociatedDistrib = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataEspaceTampon.GetType().Name);
            if (indexOfAssociatedDistrib > -1 && TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Espace_Tampon_Extension aDistrib = (IMoteur_Espace_Tampon_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary[0].ObjectType);
                aDistrib.Data = unDataEspaceTampon;
                AjouteEntreesExtension(aDistrib);
                #endregion
                mCadenceur.OnNewHour += aDistrib.Init_OnNewHour;
                mCadenceur.OnFinalization += aDistrib.Termine;
                return aDistrib;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataEspaceTampon.GetType().ToString() + " a généré une erreur !\n");
        }
        /// <summary>
        /// Heating counterpart of the ECS distribution method; Index is read through the
        /// IRT_Data_Distribution_Intergroupe_Chaud view of the data.
        /// </summary>
        public IMoteur_Distribution_Intergroupe_Chaud AjouteDistributionIntergroupeChaudAuMoteur(IData_Distribution_Intergroupe_Chaud_Extension unDataDistributionIntergroupeChaud)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataDistributionIntergroupeChaud.GetType().Name);
            int indexOfAssociatedDistrib = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataDistributionIntergroupeChaud.GetType().Name);
            if (indexOfAssociatedDistrib > -1 && TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Distribution_Intergroupe_Chaud_Extension aDistrib = (IMoteur_Distribution_Intergroupe_Chaud_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary[0].ObjectType);
                aDistrib.Data = unDataDistributionIntergroupeChaud;
                aDistrib.Index = ((IRT_Data_Distribution_Intergroupe_Chaud)unDataDistributionIntergroupeChaud).Index;
                AjouteEntreesExtension(aDistrib);
                #endregion
                mCadenceur.OnNewHour += aDistrib.Init_OnNewHour;
                mCadenceur.OnFinalization += aDistrib.Termine;
                return aDistrib;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionIntergroupeChaud.GetType().ToString() + " a généré une erreur !\n");
        }
        /// <summary>
        /// A mixed distribution object exposes two sub-objects, Distrib_Intergp_Chaud and
        /// Distrib_Intergp_ECS; the parent and both sub-objects receive the same data object, and
        /// each receives its own index.
        /// </summary>
        public IMoteur_Distribution_Intergroupe_Mixte AjouteDistributionIntergroupeMixteAuMoteur(IData_Distribution_Intergroupe_Mixte_Extension unDataDistributionIntergroupeMixte)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataDistributionIntergroupeMixte.GetType().Name);
            int indexOfAssociatedDistrib = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataDistributionIntergroupeMixte.GetType().Name);
            if (indexOfAssociatedDistrib > -1 && TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Distribution_Intergroupe_Mixte_Extension aDistrib = (IMoteur_Distribution_Intergroupe_Mixte_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary[0].ObjectType);
                aDistrib.Data = unDataDistributionIntergroupeMixte;
                // Both sub-objects are dereferenced right after CreateInstance, so they must
                // already exist once the instance is constructed.
                aDistrib.Distrib_Intergp_Chaud.Data = unDataDistributionIntergroupeMixte;
                aDistrib.Distrib_Intergp_ECS.Data = unDataDistributionIntergroupeMixte;
                // The same data object is cast three times, so it must implement the mixed,
                // heating and ECS IRT interfaces; each interface's Index is read separately for
                // the matching object.
                aDistrib.Index = ((IRT_Data_Distribution_Intergroupe_Mixte)unDataDistributionIntergroupeMixte).Index;
                aDistrib.Distrib_Intergp_Chaud.Index = ((IRT_Data_Distribution_Intergroupe_Chaud)unDataDistributionIntergroupeMixte).Index;
                aDistrib.Distrib_Intergp_ECS.Index = ((IRT_Data_Distribution_Intergroupe_ECS)unDataDistributionIntergroupeMixte).Index;
                AjouteEntreesExtension(aDistrib);
                #endregion
                // The parent and both sub-objects are subscribed individually to both events, in
                // the order parent, heating, ECS.
                mCadenceur.OnNewHour += aDistrib.Init_OnNewHour;
                mCadenceur.OnNewHour += aDistrib.Distrib_Intergp_Chaud.Init_OnNewHour;
                mCadenceur.OnNewHour += aDistrib.Distrib_Intergp_ECS.Init_OnNewHour;
                mCadenceur.OnFinalization += aDistrib.Termine;
                mCadenceur.OnFinalization += aDistrib.Distrib_Intergp_Chaud.Termine;
                mCadenceur.OnFinalization += aDistrib.Distrib_Intergp_ECS.Termine;
                return aDistrib;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionIntergroupeMixte.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion

        #region productionStockage
        /// <summary>
        /// Production-storage objects follow the full sequence: data, Initialise, inputs,
        /// subscriptions.
        /// </summary>
        public IMoteur_Production_Stockage AjouteProductionStockageAuMoteur(IData_Production_Stockage_Extension unDataProduction_Stockage)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataProduction_Stockage.GetType().Name);
            int indexOfAssociatedPBAL = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataProduction_Stockage.GetType().Name);
            if (indexOfAssociatedPBAL > -1 && TitreVList.KwnowTitresV[indexOfAssociatedPBAL].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Production_Stockage_Extension aProductionStockage = (IMoteur_Production_Stockage_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedPBAL].CoreDictionnary[0].ObjectType);
                aProductionStockage.Data = unDataProduction_Stockage;
                aProductionStockage.Initialise();
                AjouteEntreesExtension(aProductionStockage);
                #endregion

                mCadenceur.OnNewHour += aProductionStockage.Init_OnNewHour;
                mCadenceur.OnFinalization += aProductionStockage.Termine;

                return aProductionStockage;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataProduction_Stockage.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion

        #region boucle solaire
        /// <summary>
        /// After linking the output record, selects the ratio function that the record exposes,
        /// based on the data's generator operating mode.
        /// </summary>
        public IMoteur_Boucle_Solaire AjouteBoucleSolaireProdCADAuMoteur(IData_Boucle_Solaire_ProdCAD_Extension unDataBoucleSolaire, NORBEMEX_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataBoucleSolaire.GetType().Name);
            int indexOfAssociatedBS = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataBoucleSolaire.GetType().Name);
            if (indexOfAssociatedBS > -1 && TitreVList.KwnowTitresV[indexOfAssociatedBS].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Boucle_Solaire_ProdCAD_Extension aBoucleSolaire = (IMoteur_Boucle_Solaire_ProdCAD_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedBS].CoreDictionnary[0].ObjectType);
                aBoucleSolaire.Data = unDataBoucleSolaire;
                AjouteEntreesExtension(aBoucleSolaire);

                aData_Sortie_Boucle_Solaire.Boucle_Solaire_Extension_Associe = aBoucleSolaire;
                aData_Sortie_Boucle_Solaire.IsAssociatedToBoucleSolaireExtension = true;
                // Each supported mode sets GetRatio to one method: Chauffage to GetRatioCh,
                // Refroidissement to GetRatioFr, ECS to GetRatioECS and Chauffage_et_ECS to
                // GetRatioChECS. The output record must be a COMETH_Data_Sortie_Boucle_Solaire for
                // the casts to succeed. Any other mode throws after the record is already linked
                // but before the events are subscribed.
                if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioCh;
                else if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement)
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioFr;
                else if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioECS;
                else if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioChECS;
                else
                    throw new CoreCompositionException("La boucle solaire ne connait pas ce mode de fonctionnement générateur");
                #endregion
                mCadenceur.OnNewHour += aBoucleSolaire.Init_OnNewHour;
                mCadenceur.OnFinalization += aBoucleSolaire.Termine;
                return aBoucleSolaire;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataBoucleSolaire.GetType().ToString() + " a généré une erreur !\n");
        }

        /// <summary>
        /// Gives a solar loop engine object its orientation and a fresh mask collection built from
        /// the data, then registers the loop and its masks in the shared near environment; any
        /// earlier collection on the loop is replaced.
        /// </summary>
        public void AjoutMasquesBoucleSolaire(IMoteur_Boucle_Solaire aBoucleSolaire, NORBEMEX_Data_Boucle_Solaire unDataBoucleSolaire)
        {
            COMETH_Status.Status.Declenche_Status("Ajout des masques à l'objet moteur de : " + unDataBoucleSolaire.GetType().Name);
            aBoucleSolaire.Id_Ori = unDataBoucleSolaire.Id_Ori;
            // Clone gives the engine object its own copy of the int array, so later writes to the
            // data's Id_Mas do not reach it.
            aBoucleSolaire.Id_Mas = (int[])unDataBoucleSolaire.Id_Mas.Clone();
            aBoucleSolaire.Masque_Collection = new COMETH_Masque_Collection();
            // Each data mask is converted to the engine mask class that matches its runtime type;
            // the first matching is check wins, and a mask of none of these five types produces no
            // engine mask.
            foreach (NORBEMEX_Data_Masque masqueOri in unDataBoucleSolaire.COMETH_Masque_Collection)
            {
                if (masqueOri is NORBEMEX_Masque_Horizontal)
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Horizontal((NORBEMEX_Masque_Horizontal)masqueOri));
                else if (masqueOri is NORBEMEX_Masque_Vert_Droite)
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Vert_Droite((NORBEMEX_Masque_Vert_Droite)masqueOri));
                else if (masqueOri is NORBEMEX_Masque_Vert_Gauche)
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Vert_Gauche((NORBEMEX_Masque_Vert_Gauche)masqueOri));
                else if (masqueOri is NORBEMEX_Masque_Lointain_Azimutal)
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Lointain_Azimutal((NORBEMEX_Masque_Lointain_Azimutal)masqueOri));
                else if (masqueOri is NORBEMEX_Masque_Lointain_Vertical)
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Lointain_Vertical((NORBEMEX_Masque_Lointain_Vertical)masqueOri));

                // The index is recorded for every data mask, converted or not, so Mat_Mask_Data
                // can end up with more entries than Masque_Collection.
                aBoucleSolaire.Masque_Collection.Mat_Mask_Data.Add(masqueOri.Index);
            }

            // Registration happens after the loop, so the environment receives the complete index
            // list at once.
            mEnvironnementProcheDuProjet.Boucle_Solaire_Collection.Add(aBoucleSolaire);
            mEnvironnementProcheDuProjet.Masque_Collection.Add_Mat_Masque(aBoucleSolaire.Masque_Collection.Mat_Mask_Data);
            // Each engine mask is added to the environment's collection as well, so the same
            // object sits in both the loop's collection and the shared one.
            foreach (IMoteur_Masque unMasque in aBoucleSolaire.Masque_Collection)
                mEnvironnementProcheDuProjet.Masque_Collection.Add(unMasque);
        }
        #endregion
        #region paroiOpaque
        /// <summary>
        /// Walks buildings, zones and groups of the data project and creates engine walls only for
        /// opaque walls that are extensions; other walls and unregistered types are skipped without
        /// the exception the other methods throw.
        /// </summary>
        public void AjouteParoisOpaquesAuMoteur(COMETH_Data_Projet unDataProjet, COMETH_Projet unProjet)
        {
            COMETH_Status.Status.Declenche_Status("Ajout des parois opaques au moteur");
            int indexOfAssociatedParoiOpaque;
            #region Structure de liste
            // Batiment, Zone and Goupe track loop positions, so the engine project must hold the
            // same buildings, zones and groups in the same order as the data project, or the
            // indexing at the Add below targets the wrong group or goes out of range.
            int Batiment = 0;
            foreach (COMETH_Data_Batiment unBatiment in unDataProjet.Batiment_Collection)
            {
                int Zone = 0;
                foreach (COMETH_Data_Zone uneZone in unBatiment.Zone_Collection)
                {
                    int Goupe = 0;
                    foreach (COMETH_Data_Groupe autreGroupe in uneZone.Groupe_Collection)
                    {
                        foreach (NORBEMEX_Data_Paroi_Opaque unDataParoiOpaque in autreGroupe.Paroi_Opaque_Collection)
                        {
                            // Only data walls implementing IData_Paroi_Opaque_Extension get an
                            // engine object; their Initialise is deferred to the scheduler's
                            // OnInitialization event.
                            if (unDataParoiOpaque is IData_Paroi_Opaque_Extension)
                            {
                                // Same simple-name lookup as the other methods.
                                indexOfAssociatedParoiOpaque = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataParoiOpaque.GetType().Name);
                                if (indexOfAssociatedParoiOpaque > -1 && TitreVList.KwnowTitresV[indexOfAssociatedParoiOpaque].CoreDictionnary.Count > 0)
                                {
                                    // The instance is cast to IMoteur_Paroi_Opaque, so the
                                    // registered type must implement that interface.
                                    IMoteur_Paroi_Opaque extensionParoiOpaque = (IMoteur_Paroi_Opaque)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedParoiOpaque].CoreDictionnary[0].ObjectType);
                                    extensionParoiOpaque.Data = unDataParoiOpaque;
                                    // The engine wall goes into the group at the same positions as
                                    // the data group it came from.
                                    unProjet.Batiment_Collection[Batiment].Zone_Collection[Zone].Groupe_Collection[Goupe].Paroi_Opaque_Collection.Add(extensionParoiOpaque);

                                    #region ajout au projet et cadenceur
                                    // Orientation registration, then scheduler subscriptions, then
                                    // scheduler and climate inputs.
                                    AjouteParoiOpaqueAEnvironnementProche(extensionParoiOpaque);
                                    AjouteParoiOpaqueAuCadenceur(extensionParoiOpaque);
                                    AjouteEntreesExtension(extensionParoiOpaque);
                                    #endregion
                                }
                            }
                        }
                        // Incremented after every group, including groups without extension walls,
                        // so positions stay aligned with the engine project.
                        Goupe += 1;
                    }
                    Zone += 1;
                }
                Batiment += 1;
            }
            #endregion
        }
        /// <summary>
        /// Unlike the other objects, walls are initialised through OnInitialization instead of
        /// immediately, and they step each hour through CalculPasDeTemps.
        /// </summary>
        private void AjouteParoiOpaqueAuCadenceur(IMoteur_Paroi_Opaque nouvelleParoi)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : paroiOpaque");
            mCadenceur.OnInitialization += nouvelleParoi.Initialise;
            mCadenceur.OnNewHour += nouvelleParoi.CalculPasDeTemps;
            mCadenceur.OnFinalization += nouvelleParoi.Termine;
        }
        /// <summary>
        /// Gives the wall an orientation index in the near environment, either by reusing the
        /// position of an existing (Alpha, Beta) pair or by appending a new pair.
        /// </summary>
        private void AjouteParoiOpaqueAEnvironnementProche(IMoteur_Paroi_Opaque paroiOpaque)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : paroiOpaque");
            // Alpha and Beta are parallel arrays; the loop indexes tabBeta with positions taken
            // from tabAlpha, so both must have the same length.
            double[] tabAlpha = mEnvironnementProcheDuProjet.Alpha;
            double[] tabBeta = mEnvironnementProcheDuProjet.Beta;
            bool bigOri = false;
            #region ajout de l'index d'ori
            for (int indexOri = 0; indexOri < tabAlpha.Length; indexOri++)
            {
                // Exact double equality is used, so 90.0 and 90.0000001 are different orientations
                // and the second one creates a new entry. The loop does not stop at the first
                // match.
                if (tabAlpha[indexOri] == paroiOpaque.Data.Alpha &&
                    tabBeta[indexOri] == paroiOpaque.Data.Beta)
                {
                    // The wall is mapped to the position of the matching pair in
                    // IdOriParoiOpaques, keyed by the engine wall object.
                    mEnvironnementProcheDuProjet.IdOriParoiOpaques.Add(paroiOpaque, indexOri);

                    bigOri = true;
                }
            }
            // With no match, both arrays are rebuilt one element longer and the wall maps to the
            // new last index. Example: Alpha [0, 90] and Beta [90, 90] with a wall at (180, 90)
            // become [0, 90, 180] and [90, 90, 90], and the wall gets index 2.
            if (bigOri == false)
            {
                List<double> newTabAlpha = new List<double>(tabAlpha);
                List<double> newTabBeta = new List<double>(tabBeta);
                newTabAlpha.Add(paroiOpaque.Data.Alpha);
                newTabBeta.Add(paroiOpaque.Data.Beta);
                // Arrays cannot grow, so new arrays are built from the lists and assigned back to
                // the environment.
                mEnvironnementProcheDuProjet.Alpha = newTabAlpha.ToArray();
                mEnvironnementProcheDuProjet.Beta = newTabBeta.ToArray();
                mEnvironnementProcheDuProjet.IdOriParoiOpaques.Add(paroiOpaque, newTabAlpha.Count - 1);

            }
            #endregion
        }
        #endregion
        #region CTRL Gestion Auto PM
        /// <summary>
        /// Unlike most Ajoute methods, this one returns null rather than throwing when the type is
        /// unregistered, so callers must handle a null result.
        /// </summary>
        public IMoteur_CTRL_Gestion_Auto_PM_Extension AjouteUneGestionAutoProtectionMobile(IData_Gestion_Auto_Protection_Mobile_Extension aData_Gestion_Auto_PM_extension)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + aData_Gestion_Auto_PM_extension.GetType().Name);
            int indexOfAssociatedPM = TitreVList.KwnowTitresV.TypeNames.IndexOf(aData_Gestion_Auto_PM_extension.GetType().Name);
            if (indexOfAssociatedPM > -1 && TitreVList.KwnowTitresV[indexOfAssociatedPM].CoreDictionnary.Count > 0)
            {
                IMoteur_CTRL_Gestion_Auto_PM_Extension objet = (IMoteur_CTRL_Gestion_Auto_PM_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedPM].CoreDictionnary[0].ObjectType);

                // Here inputs are injected before Data is assigned, and Initialise runs last,
                // after the subscriptions, when data and inputs are both set.
                AjouteEntreesExtension(objet);
                objet.Data = aData_Gestion_Auto_PM_extension;

                mCadenceur.OnNewHour += objet.Init_OnNewHour;
                mCadenceur.OnFinalization += objet.Termine;

                objet.Initialise();

                return objet;
            }
            // Reached when the type name is unknown or has no engine type registered.
            return null;
        }
        #endregion
        #region Ballon_decentralise_PCAD
        /// <summary>
        /// Only finds and creates the engine object for a decentralized tank assembly; none of the
        /// data, input or event wiring done by the other methods happens here.
        /// </summary>
        public IMoteur_Ballon_Decentralise_PCAD_Extension AjouteBallonDecentralisePCADAuMoteur(NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD unDataBallon)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataBallon.GetType().Name);
            int indexOfAssociatedBallonAssemble = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataBallon.GetType().Name);
            if (indexOfAssociatedBallonAssemble > -1 && TitreVList.KwnowTitresV[indexOfAssociatedBallonAssemble].CoreDictionnary.Count > 0)
                return (IMoteur_Ballon_Decentralise_PCAD_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedBallonAssemble].CoreDictionnary[0].ObjectType);
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataBallon.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion
        #region dist_raf_direct
        /// <summary>
        /// Direct cooling distribution: data, Initialise, inputs and subscriptions, as in the base
        /// sequence.
        /// </summary>
        public IMoteur_Distribution_Rafraichissement_Direct AjouteDistributionRafraichissementDirectAuMoteur(IData_Distribution_Rafraichissement_Direct_Extension unDataDistributionRafDirect)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataDistributionRafDirect.GetType().Name);
            int indexOfAssociatedDistrib = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataDistributionRafDirect.GetType().Name);
            if (indexOfAssociatedDistrib > -1 && TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Distribution_Rafraichissement_Direct_Extension aDistrib = (IMoteur_Distribution_Rafraichissement_Direct_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary[0].ObjectType);
                aDistrib.Data = unDataDistributionRafDirect;
                aDistrib.Initialise();
                AjouteEntreesExtension(aDistrib);
                #endregion
                mCadenceur.OnNewHour += aDistrib.Init_OnNewHour;
                mCadenceur.OnFinalization += aDistrib.Termine;
                return aDistrib;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionRafDirect.GetType().ToString() + " a généré une erreur !\n");
        }

        /// <summary>
        /// Direct cooling emission: same sequence, returning the emission engine object.
        /// </summary>
        public IMoteur_Emission_Rafraichissement_Direct AjouteEmissionRafraichissementDirectAuMoteur(IData_Emission_Rafraichissement_Direct_Extension unDataEmissionRafDirect)
        {
            COMETH_Status.Status.Declenche_Status("Chargement de l'objet moteur de : " + unDataEmissionRafDirect.GetType().Name);
            int indexOfAssociatedDistrib = TitreVList.KwnowTitresV.TypeNames.IndexOf(unDataEmissionRafDirect.GetType().Name);
            if (indexOfAssociatedDistrib > -1 && TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary.Count > 0)
            {
                #region Creation de l'extension
                IMoteur_Emission_Rafraichissement_Direct_Extension aEmission = (IMoteur_Emission_Rafraichissement_Direct_Extension)Activator.CreateInstance(TitreVList.KwnowTitresV[indexOfAssociatedDistrib].CoreDictionnary[0].ObjectType);
                aEmission.Data = unDataEmissionRafDirect;
                aEmission.Initialise();
                AjouteEntreesExtension(aEmission);
                #endregion
                mCadenceur.OnNewHour += aEmission.Init_OnNewHour;
                mCadenceur.OnFinalization += aEmission.Termine;
                return aEmission;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataEmissionRafDirect.GetType().ToString() + " a généré une erreur !\n");
        }
        #endregion
        #region gestion des entrees
        /// <summary>
        /// Injects inputs by reflection: each public property of the object's runtime type that
        /// carries RT_SortieCalendrier or RT_SortieClimat is set from the property of the same name
        /// on the scheduler or on the climate.
        /// </summary>
        private void AjouteEntreesExtension(object nouvelObjet)
        {
            COMETH_Status.Status.Declenche_Status("Transmission des données à : " + nouvelObjet.GetType().Name);

            foreach (PropertyInfo unePropriete in nouvelObjet.GetType().GetProperties())
            {
                #region pour chaque propriété:
                // A property can carry several attributes; each matching attribute assigns again,
                // so the last matching one decides the value.
                foreach (Attribute attr in Attribute.GetCustomAttributes(unePropriete))
                {
                    if (attr is RT_SortieCalendrier)
                    {
                        // The text of the attribute's Sortie must equal the name of a public
                        // property of COMETH_CadenceurDuProjetCourant; if none matches,
                        // GetProperty returns null and the next line throws
                        // NullReferenceException.
                        string NomDeLaPropriete = ((RT_SortieCalendrier)attr).Sortie.ToString();
                        PropertyInfo laValeurRecherchee = typeof(COMETH_CadenceurDuProjetCourant).GetProperty(NomDeLaPropriete);
                        // The value read from mCadenceur at this moment is assigned, and SetValue
                        // throws ArgumentException if the two property types are not compatible.
                        unePropriete.SetValue(nouvelObjet, laValeurRecherchee.GetValue(mCadenceur, null), null);
                    }
                    else if (attr is RT_SortieClimat)
                    {
                        // Same name lookup, this time against COMETH_ClimatDuProjetCourant, with
                        // the value read from mClimat.
                        string NomDeLaProprieteClimat = ((RT_SortieClimat)attr).Sortie.ToString();
                        PropertyInfo laValeurRechercheeClimat = typeof(COMETH_ClimatDuProjetCourant).GetProperty(NomDeLaProprieteClimat);
                        unePropriete.SetValue(nouvelObjet, laValeurRechercheeClimat.GetValue(mClimat, null), null);
                    }
                }
                #endregion
            }
        }
        #endregion
    }

}
