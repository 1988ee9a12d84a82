/*
 * Loads calculation-engine plug-ins through MEF and turns each input data object into a live
 * engine object wired to the current thread's simulation clock, climate and near-environment. The
 * constructor builds a catalog from this assembly plus two optional extension folders, then
 * composes it into the import fields, one lazy export list per component family. Each Ajoute
 * method follows the same path: raise a status message, find the first export whose DataType
 * metadata equals the data object's runtime type name, create a fresh instance of that export's
 * type, attach the data, copy clock and climate inputs by reflection, and subscribe the engine to
 * the clock's events. The clock, climate and environment objects are shared by every engine
 * created here. Construction must finish before any Ajoute call, because the lookups read the
 * composed import lists.
 */
namespace COMETH.ExtensionsManager
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.Composition;
    using System.ComponentModel.Composition.Hosting;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using RE2020.Extensions;
    using Exceptions;
    using Moteur.Cadenceur;
    using Moteur.Eex.Masque;
    using Moteur.Eex.Meteo;
    using Moteur.Eex.Meteo.Climat;
    using Moteur.Projet;
    using PlugOut = RE2020.Extensions.PlugOut;
    using Data.Sortie.Gen.Data_Boucle_Solaire;
    using Boucle_Solaire = RE2020.Extensions.Boucle_Solaire;
    using Data.Sortie.Gen.Data_Generateur;
    using Distribution_Intergroupe_Chaud = RE2020.Extensions.Distribution_Intergroupe_Chaud;
    using Distribution_Intergroupe_ECS = RE2020.Extensions.Distribution_Intergroupe_ECS;
    using Distribution_Intergroupe_Mixte = RE2020.Extensions.Distribution_Intergroupe_Mixte;
    using EspaceTampon = RE2020.Extensions.EspaceTampon;
    using Production_Stockage = RE2020.Extensions.Production_Stockage;
    using Data.Sortie.Ven.Data_Ventilations_Mecaniques;

    /// <summary>
    /// Gestionnaire des extensions chargées dans le moteur
    /// </summary>
    internal class ExtensionsManager
    {
        #region imports 
        #region Import paroi opaque 
        /// <summary>
        /// Interface cts pour les parois opaques
        /// </summary>
        [ImportMany(typeof(IMoteur_Paroi_Opaque))]
        private IEnumerable<Lazy<IMoteur_Paroi_Opaque, IMoteur_Paroi_Opaque_Metadata>> paroiOpaqueExtensions;
        #endregion 

        #region Import generateur
        /// <summary>
        /// Interface pour les générateurs 
        /// </summary>
        [ImportMany(typeof(IMoteur_Generateur_Extension))]
        private IEnumerable<Lazy<IMoteur_Generateur_Extension, IMoteur_Generateur_Extension_Metadata>> generateurExtensions;
        #endregion 

        #region Import SourceAmont
        /// <summary>
        /// Interface pour les sources amont
        /// </summary>
        [ImportMany(typeof(IMoteur_Source_Amont_Extension))]
        private IEnumerable<Lazy<IMoteur_Source_Amont_Extension, IMoteur_Source_Amont_Extension_Metadata>> sourcesAmontExtensions;
        #endregion 

        #region Import ventilation mecanique
        /// <summary>
        /// Interface pour la ventilation mecanique de type VMC ou VMR ou B ou C ou D ou E ou F
        /// </summary>
        [ImportMany(typeof(IMoteur_Ventilation_Mecanique_Extension))]
        private IEnumerable<Lazy<IMoteur_Ventilation_Mecanique_Extension, IMoteur_Ventilation_Mecanique_Extension_Metadata>> ventilationMecaniqueExtensions;
        #endregion 

        #region Import Distribution_Intergroupe_ECS
        /// <summary>
        /// Interface cts pour la distribution inter-groupe ECS
        /// </summary>
        [ImportMany(typeof(Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension))]
        private IEnumerable<Lazy<Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension, Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension_Metadata>> distributionsIntergroupeEcsExtensions;
        #endregion 

        #region Import EspaceTampon
        /// <summary>
        /// Interface cts pour les espaces tampon
        /// </summary>
        [ImportMany(typeof(EspaceTampon.IMoteur_Espace_Tampon_Extension))]
        private IEnumerable<Lazy<EspaceTampon.IMoteur_Espace_Tampon_Extension, EspaceTampon.IMoteur_Espace_Tampon_Extension_Metadata>> espaceTamponExtensions;
        #endregion 

        #region Import Distribution_Intergroupe_Chaud
        /// <summary>
        /// Interface cts pour la distribution inter-groupe chaud
        /// </summary>
        [ImportMany(typeof(Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension))]
        private IEnumerable<Lazy<Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension, Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension_Metadata>> distributionsIntergroupeChaudExtensions;
        #endregion 

        #region Import Distribution_Intergroupe_Mixte
        /// <summary>
        /// Interface cts pour la distribution inter-groupe mixte
        /// </summary>
        [ImportMany(typeof(Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte_Extension))]
        private IEnumerable<Lazy<Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte_Extension, Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte_Extension_Metadata>> distributionsIntergroupeMixteExtensions;
        #endregion 

        #region Import Production_Stockage
        /// <summary>
        /// Interface cts pour l'objet production et stockage
        /// </summary>
        [ImportMany(typeof(Production_Stockage.IMoteur_Production_Stockage_Extension))]
        private IEnumerable<Lazy<Production_Stockage.IMoteur_Production_Stockage_Extension, Production_Stockage.IMoteur_Production_Stockage_Extension_Metadata>> productionsStockageExtensions;
        #endregion 

        #region Import BouclesSolaires
        /// <summary>
        /// Interface cts pour les boucles solaires avec hypothèses de modélisation 1/2/3
        /// </summary>
        [ImportMany(typeof(Boucle_Solaire.IMoteur_Boucle_Solaire_ProdCAD_Extension))]
        private IEnumerable<Lazy<Boucle_Solaire.IMoteur_Boucle_Solaire_ProdCAD_Extension, Boucle_Solaire.IMoteur_Boucle_Solaire_ProdCAD_Extension_Metadata>> bouclesSolairesProdCadExtensions;
        #endregion 

        #region Import RegulationThermostatBallonExtension
        /// <summary>
        /// Interface cts pour la gestion et régulation des générateurs thermostat a ballon
        /// </summary>
        [ImportMany(typeof(Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension))]
        private IEnumerable<Lazy<Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension, Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon_Metadata>> gestionRegulationThermostatBallonExtension;
        #endregion

        #region Import GestionProtectionMobile
        /// <summary>
        /// Interface cts pour la gestion des PM
        /// </summary>
        [ImportMany(typeof(IMoteur_CTRL_Gestion_Auto_PM_Extension))]
        private IEnumerable<Lazy<IMoteur_CTRL_Gestion_Auto_PM_Extension, IMoteur_CTRL_Gestion_Auto_PM_Extension_Metadata>> gestionAutoProtectionMobileExtensions;
        #endregion

        #region BallonsDecentralisesPCAD
        /// <summary>
        /// Interface cts pour la gestion des ballons ECS disposant d'une boucle de recirculation mais à siphon décentralisé
        /// </summary>
        [ImportMany(typeof(IMoteur_Ballon_Decentralise_PCAD_Extension))]
        private IEnumerable<Lazy<IMoteur_Ballon_Decentralise_PCAD_Extension, IMoteur_Ballon_Decentralise_PCAD_Metadata>> ballonsDecentralisesPCADExtensions;
        #endregion

        #region DistributionRafDirect
        /// <summary>
        /// Interface cts pour la distribution de froid par rafraichissement direct
        /// </summary>
        [ImportMany(typeof(IMoteur_Distribution_Rafraichissement_Direct_Extension))]
        private IEnumerable<Lazy<IMoteur_Distribution_Rafraichissement_Direct_Extension, IMoteur_Distribution_Rafraichissement_Direct_Extension_Metadata>> DistributionRafDirectExtensions;
        #endregion 

        /// <summary>
        /// Interface cts pour les émission rafraichissement direct
        /// </summary>
        [ImportMany(typeof(IMoteur_Emission_Rafraichissement_Direct_Extension))]
        private IEnumerable<Lazy<IMoteur_Emission_Rafraichissement_Direct_Extension, IMoteur_Emission_Rafraichissement_Direct_Extension_Metadata>> EmissionRafDirectExtensions;
        #endregion 

        /// <summary>
        /// Composition container built in the constructor. It owns the catalogs and the export
        /// instances behind the lazy import lists, which each Ajoute method reaches through Value.
        /// </summary>
        readonly CompositionContainer _container;
        /// <summary>
        /// Climate of the current project, taken from the per-thread pool. AjouteEntreesExtension
        /// reads from it the properties named by RT_SortieClimat attributes.
        /// </summary>
        internal COMETH_ClimatDuProjetCourant mClimat;
        /// <summary>
        /// Near-environment shared by all engines of this thread. Opaque walls register their
        /// orientation index in it, and solar loops add themselves and their masks to it.
        /// </summary>
        internal COMETH_Environnement_ProcheDuProjetCourant mEnvironnementProcheDuProjet;
        /// <summary>
        /// Simulation clock of this thread. Every engine built here subscribes to its OnNewHour and
        /// OnFinalization events, and opaque walls also subscribe to OnInitialization.
        /// AjouteEntreesExtension copies the RT_SortieCalendrier inputs from it.
        /// </summary>
        internal COMETH_CadenceurDuProjetCourant mCadenceur;
        public EventHandler LoadDataGenerateurExtensions;
        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="managedThreadId">Identifiant du thread</param>
        internal ExtensionsManager(int managedThreadId)
        {
            // The three pools are keyed by managed thread id, so each calculation thread gets a
            // manager bound to its own clock, climate and environment. Passing another thread's id
            // would wire the engines to that thread's objects.
            this.mCadenceur = Moteur.Cadenceur.COMETH_PoolDeCadenceur.get_Cadenceur(managedThreadId);
            this.mClimat = Moteur.Eex.Meteo.COMETH_PoolDeClimat.get_Climat(managedThreadId);
            this.mEnvironnementProcheDuProjet = COMETH_Environnement_Proche.get_Environnement_Proche(managedThreadId);

            // The engine assembly itself is always in the catalog, so exports it defines are found
            // even when neither extension folder exists.
            var catalog = new AssemblyCatalog(GetType().Assembly);

            var aggregateCatalog = new AggregateCatalog();
            aggregateCatalog.Catalogs.Add(catalog);
            // Each extension folder is added only if it exists, so a missing folder is skipped
            // instead of being handed to DirectoryCatalog.
            if (Directory.Exists(ExtensionSetup.Path_Extension))
            {
                aggregateCatalog.Catalogs.Add(new DirectoryCatalog(ExtensionSetup.Path_Extension));
            }
            if (Directory.Exists(ExtensionSetup.Path_Extension_Integrated))
            {
                aggregateCatalog.Catalogs.Add(new DirectoryCatalog(ExtensionSetup.Path_Extension_Integrated));
            }

            // The aggregate merges the assembly catalog and the folder catalogs. An export type
            // found in more than one of them appears more than once in the import lists, and the
            // FirstOrDefault lookups then take whichever comes first.
            _container = new CompositionContainer(aggregateCatalog);

            try
            {
                // Fills every ImportMany field of this instance from the merged catalogs; the
                // Ajoute methods depend on these lists.
                _container.ComposeParts(this);
            }
            catch (CompositionException e)
            {
                // A composition failure is only written to the console, and construction completes
                // anyway. Later lookups then run on whatever the import fields hold after the
                // failed composition.
                Console.WriteLine(e.ToString());
            }

        }

        /// <summary>
        /// Builds the thermostat-tank control engine for a control data object. The steps are
        /// lookup by full runtime type name, a fresh instance, then Data, Initialise, input
        /// injection and clock subscriptions. Throws CoreCompositionException when no export
        /// declares that data type.
        /// </summary>
        public Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon AjouteGestionRegulationThermostatBallonAuMoteur(Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension unGestionRegulationThermostatBallonExtension)
        {
            string status = "Chargement de l'objet moteur de : " + unGestionRegulationThermostatBallonExtension.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Where runs before Select, so Value is evaluated, and the export created, only for
            // exports whose DataType matches. The comparison uses GetType().ToString(), the
            // namespace-qualified runtime type name, so a subclass of an expected data type
            // matches nothing unless some export declares the subclass's own name.
            Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension laValeur = gestionRegulationThermostatBallonExtension
                .Where(extension => extension.Metadata.DataType == unGestionRegulationThermostatBallonExtension.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                // The matched export is used only for its type. Activator.CreateInstance builds a
                // new object through a public parameterless constructor, so each data object gets
                // its own engine instead of sharing the single lazy export value.
                Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension moteurGestionRegulationThermostatBallon = (Production_Stockage.IMoteur_Gestion_Regulation_Thermostat_Ballon_Extension)Activator.CreateInstance(laValeur.GetType());
                // The cast requires the data object to be that concrete COMETH thermostat-tank
                // data type. Any other implementation of the data interface throws
                // InvalidCastException here.
                moteurGestionRegulationThermostatBallon.Data = (RE2020.Extensions.Interfaces_Extension.Production_Stockage.Data.COMETH.NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon)unGestionRegulationThermostatBallonExtension;
                moteurGestionRegulationThermostatBallon.Initialise();
                // Inputs are injected after Initialise has returned, so the properties tagged for
                // clock or climate are still unfilled while Initialise runs.
                AjouteEntreesExtension(moteurGestionRegulationThermostatBallon);
                // These handlers are added and never removed in this class, so each call adds one
                // more engine to the clock's hourly and final passes. With a standard event,
                // engines are called in the order they were subscribed.
                mCadenceur.OnNewHour += moteurGestionRegulationThermostatBallon.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurGestionRegulationThermostatBallon.Termine;
                return moteurGestionRegulationThermostatBallon;
            }
            else
            {
                // Reached only when no export declares the data object's type name. The message
                // carries the full type name, which is exactly the string an export's DataType
                // metadata must equal.
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unGestionRegulationThermostatBallonExtension.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur adéquat au vecteur des moteurs implémentant l'interface IMoteur_Generateur
        /// </summary>
        /// <param name="unDataGenerateur">Le dataGenerateur instantané concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public IMoteur_Generateur AjouteGenerateurInstantaneAuMoteur(IData_Generateur_Instantane_Extension unDataGenerateur,
            NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            // The status message uses the short type Name, while the lookup and the error message
            // use the full name from ToString.
            string status = "Chargement de l'objet moteur de : " + unDataGenerateur.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // generateurExtensions also serves both AjouteSourceBallonAuMoteur overloads.
            // Instantaneous generators and tank sources therefore share one list and are told
            // apart only by their data type name.
            IMoteur_Generateur_Extension laValeur = generateurExtensions
                .Where(extension => extension.Metadata.DataType == unDataGenerateur.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                IMoteur_Generateur_Extension moteurGenerateurInstantane = (IMoteur_Generateur_Extension)Activator.CreateInstance(laValeur.GetType());
                moteurGenerateurInstantane.Data = (NORBEMEX_Data_Generateur)unDataGenerateur;
                moteurGenerateurInstantane.Initialise();
                AjouteEntreesExtension(moteurGenerateurInstantane);
                // The output record gets a reference to the new engine, its association flag and
                // Id_En_Gen. Id_En_Gen is read after Initialise and input injection, so the output
                // receives its value as it stands at that point.
                aData_Sortie_Generateur.Generateur_Extension_Associe = moteurGenerateurInstantane;
                aData_Sortie_Generateur.IsAssociatedToGenerateurExtension = true;
                aData_Sortie_Generateur.O_Id_En_Gen = moteurGenerateurInstantane.Id_En_Gen;
                // Same subscription pattern as the other engines: an hourly initialisation handler
                // and a finalization handler on the shared clock.
                mCadenceur.OnNewHour += moteurGenerateurInstantane.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurGenerateurInstantane.Termine;

                return moteurGenerateurInstantane;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataGenerateur.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur adéquat au vecteur des moteurs implémentant l'interface IMoteur_Generateur
        /// </summary>
        /// <param name="unDataGenerateur">Le dataGenerateur IData_Source_Ballon_Base_Extension concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public IMoteur_Generateur AjouteSourceBallonAuMoteur(RE2020.Extensions.IData_Source_Ballon_Base_Extension unDataGenerateur,
            NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            string status = "Chargement de l'objet moteur de : " + unDataGenerateur.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Tank sources use the same lookup as instantaneous generators, so the tank data type
            // must be declared by an export in generateurExtensions.
            IMoteur_Generateur_Extension laValeur = generateurExtensions
                .Where(extension => extension.Metadata.DataType == unDataGenerateur.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                IMoteur_Generateur_Extension moteurGenerateurBallon = (IMoteur_Generateur_Extension)Activator.CreateInstance(laValeur.GetType());
                // The cast requires the tank data to implement NORBEMEX_Data_Generateur as well as
                // the base tank interface.
                moteurGenerateurBallon.Data = (NORBEMEX_Data_Generateur)unDataGenerateur;
                // Copies the parent production-storage id from the data onto the engine before
                // Initialise, so Initialise already sees it. The Appoint overload below has no
                // such step.
                moteurGenerateurBallon.Id_Parent_Production_Stockage = moteurGenerateurBallon.Data.Id_Parent_Production_Stockage;
                moteurGenerateurBallon.Initialise();
                AjouteEntreesExtension(moteurGenerateurBallon);
                aData_Sortie_Generateur.Generateur_Extension_Associe = moteurGenerateurBallon;
                aData_Sortie_Generateur.IsAssociatedToGenerateurExtension = true;
                aData_Sortie_Generateur.O_Id_En_Gen = moteurGenerateurBallon.Id_En_Gen;
                mCadenceur.OnNewHour += moteurGenerateurBallon.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurGenerateurBallon.Termine;

                return moteurGenerateurBallon;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataGenerateur.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur adéquat au vecteur des moteurs implémentant l'interface IMoteur_Generateur
        /// </summary>
        /// <param name="unDataGenerateur">Le dataGenerateur PlugOut IData_Source_Ballon_Appoint_Extension concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public IMoteur_Generateur AjouteSourceBallonAuMoteur(RE2020.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension unDataGenerateur,
            NORBEMEX_Data_Sortie_Generateur aData_Sortie_Generateur)
        {
            // Overload for PlugOut backup tank sources, chosen by the static type of the argument.
            // It searches the same generator export list and follows the instantaneous-generator
            // sequence.
            string status = "Chargement de l'objet moteur de : " + unDataGenerateur.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            IMoteur_Generateur_Extension laValeur = generateurExtensions
                .Where(extension => extension.Metadata.DataType == unDataGenerateur.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                IMoteur_Generateur_Extension moteurGenerateurBallon = (IMoteur_Generateur_Extension)Activator.CreateInstance(laValeur.GetType());
                // The backup tank data must also be a NORBEMEX_Data_Generateur, or this cast
                // throws InvalidCastException.
                moteurGenerateurBallon.Data = (NORBEMEX_Data_Generateur)unDataGenerateur;
                moteurGenerateurBallon.Initialise();
                AjouteEntreesExtension(moteurGenerateurBallon);
                aData_Sortie_Generateur.Generateur_Extension_Associe = moteurGenerateurBallon;
                aData_Sortie_Generateur.IsAssociatedToGenerateurExtension = true;
                aData_Sortie_Generateur.O_Id_En_Gen = moteurGenerateurBallon.Id_En_Gen;
                mCadenceur.OnNewHour += moteurGenerateurBallon.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurGenerateurBallon.Termine;

                return moteurGenerateurBallon;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataGenerateur.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur adéquat au vecteur des moteurs implémentant l'interface IMoteur_Source_Amont
        /// </summary>
        /// <param name="unDataSourceAmont">Le dataSourceAmont concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public IMoteur_Source_Amont AjouteSourceAmontAuMoteur(IData_Source_Amont_Extension unDataSourceAmont)
        {
            string status = "Chargement de l'objet moteur de : " + unDataSourceAmont.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Upstream sources have their own import list and are matched on the full runtime type
            // name like every other family.
            IMoteur_Source_Amont_Extension laValeur = sourcesAmontExtensions
                .Where(extension => extension.Metadata.DataType == unDataSourceAmont.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                IMoteur_Source_Amont_Extension moteurSourceAmont = (IMoteur_Source_Amont_Extension)Activator.CreateInstance(laValeur.GetType());
                // The data must implement NORBEMEX_Data_Source_Amont as well as the extension
                // interface, or this cast throws InvalidCastException.
                moteurSourceAmont.Data = (NORBEMEX_Data_Source_Amont)unDataSourceAmont;
                moteurSourceAmont.Initialise();
                AjouteEntreesExtension(moteurSourceAmont);
                // There is no output record to link here. The engine is reachable only through the
                // return value and the clock's handler lists.
                mCadenceur.OnNewHour += moteurSourceAmont.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurSourceAmont.Termine;

                return moteurSourceAmont;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataSourceAmont.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur adéquat à la collection des objets moteurs implémentant l'interface IMoteur_Ventilation_Mecanique
        /// </summary>
        /// <param name="unDataVentilationMecanique">Le dataVentilation mécanique concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public IMoteur_Ventilation_Mecanique AjouteVentilationMecaniqueAuMoteur(IData_Ventilation_Mecanique_Extension unDataVentilationMecanique,
            NORBEMEX_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilateur_Mecanique)
        {
            // Mechanical ventilation engine: same lookup, but this method makes no Initialise
            // call. The engine only receives Data, injected inputs, the output link and clock
            // subscriptions.
            string status = "Chargement de l'objet moteur de : " + unDataVentilationMecanique.GetType().Name;

            COMETH_Status.Status.Declenche_Status(status);
            IMoteur_Ventilation_Mecanique_Extension laValeur = ventilationMecaniqueExtensions
                .Where(extension => extension.Metadata.DataType == unDataVentilationMecanique.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                IMoteur_Ventilation_Mecanique_Extension moteurVentilationMecanique = (IMoteur_Ventilation_Mecanique_Extension)Activator.CreateInstance(laValeur.GetType());
                // The data object must be a NORBEMEX_Data_Ventilation_Mecanique as well as the
                // extension interface, or InvalidCastException is thrown.
                moteurVentilationMecanique.Data = (NORBEMEX_Data_Ventilation_Mecanique)unDataVentilationMecanique;
                AjouteEntreesExtension(moteurVentilationMecanique);
                // The output record keeps a reference to the extension engine and its flag is set,
                // so the output side can reach the engine that serves it.
                aData_Sortie_Ventilateur_Mecanique.Ventilation_Mecanique_Extension_Associe = (IMoteur_Ventilation_Mecanique_Extension)moteurVentilationMecanique;
                aData_Sortie_Ventilateur_Mecanique.IsAssociatedToVentilationMecaniqueExtension = true;
                mCadenceur.OnNewHour += moteurVentilationMecanique.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurVentilationMecanique.Termine;
                return moteurVentilationMecanique;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataVentilationMecanique.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur Distribution_Intergroupe_ECS adéquat au vecteur des moteurs implémentant l'interface IMoteur_Distribution_Intergroupe_ECS
        /// </summary>
        /// <param name="unDataDistributionIntergroupeEcs">Le data de distribution intergroupe ECS concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS AjouteDistributionIntergroupeEcsAuMoteur(Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension unDataDistributionIntergroupeEcs)
        {
            string status = "Chargement de l'objet moteur de : " + unDataDistributionIntergroupeEcs.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Inter-group hot-water distribution uses its own import list, and the same
            // first-match-by-type-name rule applies.
            Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension laValeur = distributionsIntergroupeEcsExtensions
                .Where(extension => extension.Metadata.DataType == unDataDistributionIntergroupeEcs.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension moteurDistributionIntergroupeEcs = (Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS_Extension)Activator.CreateInstance(laValeur.GetType());
                moteurDistributionIntergroupeEcs.Data = (Distribution_Intergroupe_ECS.NORBEMEX_Data_Distribution_Intergroupe_ECS)unDataDistributionIntergroupeEcs;
                // Index is read through the IRT data interface. The data object must implement
                // both NORBEMEX_Data_Distribution_Intergroupe_ECS and
                // IRT_Data_Distribution_Intergroupe_ECS, or one of the casts throws.
                moteurDistributionIntergroupeEcs.Index = ((Distribution_Intergroupe_ECS.IRT_Data_Distribution_Intergroupe_ECS)unDataDistributionIntergroupeEcs).Index;
                AjouteEntreesExtension(moteurDistributionIntergroupeEcs);
                mCadenceur.OnNewHour += moteurDistributionIntergroupeEcs.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurDistributionIntergroupeEcs.Termine;
                return moteurDistributionIntergroupeEcs;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionIntergroupeEcs.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur EspaceTampon adéquat au vecteur des moteurs implémentant l'interface IMoteur_Espace_Tampon
        /// </summary>
        /// <param name="unDataEspaceTampon">Le data d'espace tampon concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public EspaceTampon.IMoteur_Espace_Tampon AjouteEspaceTamponAuMoteur(EspaceTampon.IData_Espace_Tampon_Extension unDataEspaceTampon)
        {
            string status = "Chargement de l'objet moteur de : " + unDataEspaceTampon.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Buffer spaces are matched and built like the other families, but this method makes
            // no Initialise call.
            EspaceTampon.IMoteur_Espace_Tampon_Extension laValeur = espaceTamponExtensions
                .Where(extension => extension.Metadata.DataType == unDataEspaceTampon.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                EspaceTampon.IMoteur_Espace_Tampon_Extension moteurEspaceTampon = (EspaceTampon.IMoteur_Espace_Tampon_Extension)Activator.CreateInstance(laValeur.GetType());
                // The buffer-space data must be the NORBEMEX data type of its family for this cast
                // to succeed.
                moteurEspaceTampon.Data = (EspaceTampon.NORBEMEX_Data_Espace_Tampon)unDataEspaceTampon;
                AjouteEntreesExtension(moteurEspaceTampon);
                mCadenceur.OnNewHour += moteurEspaceTampon.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurEspaceTampon.Termine;
                return moteurEspaceTampon;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataEspaceTampon.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Ajoute l'objet moteur Distribution_Intergroupe_Chaud adéquat au vecteur des moteurs implémentant l'interface IMoteur_Distribution_Intergroupe_Chaud
        /// </summary>
        /// <param name="unDataDistributionIntergroupeChaud">Le data de distribution intergroupe chaud concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud AjouteDistributionIntergroupeChaudAuMoteur(Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension unDataDistributionIntergroupeChaud)
        {
            string status = "Chargement de l'objet moteur de : " + unDataDistributionIntergroupeChaud.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Inter-group heating distribution: same lookup over its own import list.
            Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension laValeur = distributionsIntergroupeChaudExtensions
                .Where(extension => extension.Metadata.DataType == unDataDistributionIntergroupeChaud.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension moteurDistributionIntergroupeChaud = (Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension)Activator.CreateInstance(laValeur.GetType());
                moteurDistributionIntergroupeChaud.Data = (Distribution_Intergroupe_Chaud.NORBEMEX_Data_Distribution_Intergroupe_Chaud)unDataDistributionIntergroupeChaud;
                // Same dual-interface rule as the hot-water distribution: the data must implement
                // both the NORBEMEX data type and the IRT interface that carries Index.
                moteurDistributionIntergroupeChaud.Index = ((Distribution_Intergroupe_Chaud.IRT_Data_Distribution_Intergroupe_Chaud)unDataDistributionIntergroupeChaud).Index;
                AjouteEntreesExtension(moteurDistributionIntergroupeChaud);
                mCadenceur.OnNewHour += moteurDistributionIntergroupeChaud.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurDistributionIntergroupeChaud.Termine;
                return moteurDistributionIntergroupeChaud;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionIntergroupeChaud.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        #region DistributionMixte
        /// <summary>
        /// Ajoute l'objet moteur Distribution_Intergroupe_Mixte adéquat au vecteur des moteurs implémentant l'interface IMoteur_Distribution_Intergroupe_Mixte
        /// </summary>
        /// <param name="unDataDistributionIntergroupeMixte">Le data de distribution intergroupe mixte concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte AjouteDistributionIntergroupeMixteAuMoteur(Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension unDataDistributionIntergroupeMixte)
        {
            // The mixed distribution engine wraps a heating sub-engine and a hot-water sub-engine,
            // and all three are fed from one data object.
            string status = "Chargement de l'objet moteur de : " + unDataDistributionIntergroupeMixte.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte_Extension laValeur = distributionsIntergroupeMixteExtensions
                .Where(extension => extension.Metadata.DataType == unDataDistributionIntergroupeMixte.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte_Extension moteurDistributionIntergroupeMixte = (Distribution_Intergroupe_Mixte.IMoteur_Distribution_Intergroupe_Mixte_Extension)Activator.CreateInstance(laValeur.GetType());
                moteurDistributionIntergroupeMixte.Data = (Distribution_Intergroupe_Mixte.NORBEMEX_Data_Distribution_Intergroupe_Mixte)unDataDistributionIntergroupeMixte;
                // The one data object is cast to the NORBEMEX data types of all three families, so
                // it must implement each of them. The sub-engines must already exist after
                // CreateInstance, or these lines throw NullReferenceException.
                moteurDistributionIntergroupeMixte.Distrib_Intergp_Chaud.Data = (Distribution_Intergroupe_Chaud.NORBEMEX_Data_Distribution_Intergroupe_Chaud)unDataDistributionIntergroupeMixte;
                moteurDistributionIntergroupeMixte.Distrib_Intergp_ECS.Data = (Distribution_Intergroupe_ECS.NORBEMEX_Data_Distribution_Intergroupe_ECS)unDataDistributionIntergroupeMixte;

                // The three Index values come from the same object through three IRT interfaces.
                // Each engine gets whatever its interface's implementation returns.
                moteurDistributionIntergroupeMixte.Index = ((Distribution_Intergroupe_Mixte.IRT_Data_Distribution_Intergroupe_Mixte)unDataDistributionIntergroupeMixte).Index;
                moteurDistributionIntergroupeMixte.Distrib_Intergp_Chaud.Index = ((Distribution_Intergroupe_Chaud.IRT_Data_Distribution_Intergroupe_Chaud)unDataDistributionIntergroupeMixte).Index;
                moteurDistributionIntergroupeMixte.Distrib_Intergp_ECS.Index = ((Distribution_Intergroupe_ECS.IRT_Data_Distribution_Intergroupe_ECS)unDataDistributionIntergroupeMixte).Index;

                // Only the mixed engine has its clock and climate inputs injected. This method
                // injects nothing into the two sub-engines.
                AjouteEntreesExtension(moteurDistributionIntergroupeMixte);
                mCadenceur.OnNewHour += moteurDistributionIntergroupeMixte.Init_OnNewHour;
                // The sub-engines are subscribed separately, in the order mixed, heating,
                // hot-water, and the finalization handlers follow the same order.
                mCadenceur.OnNewHour += moteurDistributionIntergroupeMixte.Distrib_Intergp_Chaud.Init_OnNewHour;
                mCadenceur.OnNewHour += moteurDistributionIntergroupeMixte.Distrib_Intergp_ECS.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurDistributionIntergroupeMixte.Termine;
                mCadenceur.OnFinalization += moteurDistributionIntergroupeMixte.Distrib_Intergp_Chaud.Termine;
                mCadenceur.OnFinalization += moteurDistributionIntergroupeMixte.Distrib_Intergp_ECS.Termine;
                return moteurDistributionIntergroupeMixte;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionIntergroupeMixte.GetType().ToString() + " a généré une erreur !\n");
            }
        }
        #endregion DistributionMixte

        #region Ajoute un objet moteur Production_Stockage
        ///<summary> 
        ///Ajoute l'objet moteur MoteurProduction_Stockage adéquat au vecteur des moteurs Production_Stockage
        /// </summary>
        /// <param name="unDataProduction_Stockage">Le data_Production_Stockage concerné</param>
        /// <returns>L'objet moteur nouvellement crée</returns>
        public Production_Stockage.IMoteur_Production_Stockage AjouteProductionStockageAuMoteur(Production_Stockage.IData_Production_Stockage_Extension unDataProduction_Stockage)
        {
            string status = "Chargement de l'objet moteur de : " + unDataProduction_Stockage.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            // Production-storage engines come from their own import list and are matched on the
            // data object's full type name.
            Production_Stockage.IMoteur_Production_Stockage_Extension laValeur = productionsStockageExtensions
                .Where(extension => extension.Metadata.DataType == unDataProduction_Stockage.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();

            if (laValeur != null)
            {
                Production_Stockage.IMoteur_Production_Stockage_Extension moteurProductionStockageExtension = (Production_Stockage.IMoteur_Production_Stockage_Extension)Activator.CreateInstance(laValeur.GetType());
                // Data is assigned through the generator data interface, so the production-storage
                // data must also implement NORBEMEX_Data_Generateur.
                moteurProductionStockageExtension.Data = (NORBEMEX_Data_Generateur)unDataProduction_Stockage;
                // Initialise runs after Data is set and before inputs are injected, as in the
                // generator methods.
                moteurProductionStockageExtension.Initialise();
                AjouteEntreesExtension(moteurProductionStockageExtension);
                mCadenceur.OnNewHour += moteurProductionStockageExtension.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurProductionStockageExtension.Termine;
                return moteurProductionStockageExtension;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataProduction_Stockage.GetType().ToString() + " a généré une erreur !\n");
            }
        }
        #endregion Ajoute un objet moteur Production_Stockage

        #region AjouteBouclesSolaires

        #region BouclesSolaires 1 - 2 - 3
        /// <summary>
        /// Builds a solar-loop engine from the ProdCAD import list and links it to the output
        /// record. It then binds the output's GetRatio delegate to one of four ratio functions
        /// chosen by the generator operating mode Id_Fou_Gen.
        /// </summary>
        public Boucle_Solaire.IMoteur_Boucle_Solaire AjouteBoucleSolaireProdCADAuMoteur(IData_Boucle_Solaire_ProdCAD_Extension unDataBoucleSolaire, NORBEMEX_Data_Sortie_Boucle_Solaire aData_Sortie_Boucle_Solaire)
        {
            string status = "Chargement de l'objet moteur de : " + unDataBoucleSolaire.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            Boucle_Solaire.IMoteur_Boucle_Solaire_ProdCAD_Extension laValeur = bouclesSolairesProdCadExtensions
                .Where(extension => extension.Metadata.DataType == unDataBoucleSolaire.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();

            if (laValeur != null)
            {
                // A fresh engine of the matched export type; its Data is set through the generator
                // data type, which the loop data must also implement.
                Boucle_Solaire.IMoteur_Boucle_Solaire_ProdCAD_Extension moteur_Boucle_Solaire = (Boucle_Solaire.IMoteur_Boucle_Solaire_ProdCAD_Extension)Activator.CreateInstance(laValeur.GetType());
                moteur_Boucle_Solaire.Data = (NORBEMEX_Data_Generateur)unDataBoucleSolaire;
                AjouteEntreesExtension(moteur_Boucle_Solaire);
                // The output is linked before the mode is checked. For an unknown mode the method
                // throws with the output record already pointing at the new engine and flagged,
                // and with no clock subscription made.
                aData_Sortie_Boucle_Solaire.Boucle_Solaire_Extension_Associe = moteur_Boucle_Solaire;
                aData_Sortie_Boucle_Solaire.IsAssociatedToBoucleSolaireExtension = true;

                // Mode selection example: CHAUDIERE binds GetRatio to GetRatioCh, and
                // CHAUDIERE_ET_EAU_CHAUDE_SANITAIRE binds it to GetRatioChECS. Each branch casts
                // the output to COMETH_Data_Sortie_Boucle_Solaire, so other implementations throw
                // InvalidCastException.
                if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.CHAUDIERE)
                {
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = new COMETH_Data_Sortie_Boucle_Solaire.D_RatioBS(((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioCh);
                }
                else if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.FROID)
                {
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = new COMETH_Data_Sortie_Boucle_Solaire.D_RatioBS(((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioFr);
                }
                else if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.EAU_CHAUDE_SANITAIRE)
                {
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = new COMETH_Data_Sortie_Boucle_Solaire.D_RatioBS(((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioECS);
                }
                else if (unDataBoucleSolaire.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.CHAUDIERE_ET_EAU_CHAUDE_SANITAIRE)
                {
                    ((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatio = new COMETH_Data_Sortie_Boucle_Solaire.D_RatioBS(((COMETH_Data_Sortie_Boucle_Solaire)aData_Sortie_Boucle_Solaire).GetRatioChECS);
                }
                else
                {
                    // Any operating mode other than the four above ends here, after the engine has
                    // received its data and inputs.
                    throw new CoreCompositionException("La boucle solaire ne connait pas ce mode de fonctionnement générateur");
                }
                // Clock subscriptions are made only once a valid mode has been bound.
                mCadenceur.OnNewHour += moteur_Boucle_Solaire.Init_OnNewHour;
                mCadenceur.OnFinalization += moteur_Boucle_Solaire.Termine;
                return moteur_Boucle_Solaire;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataBoucleSolaire.GetType().ToString() + " a généré une erreur !\n");
            }
        }
        #endregion BouclesSolaires 1 - 2 - 3
        #endregion

        #region Ajoute les masques à la boucle solaire
        /// <summary>
        /// Copies the solar loop's orientation and mask ids onto the engine and builds its mask
        /// objects. It then registers the loop and its masks in the shared near-environment.
        /// Nothing here checks whether the loop was registered before.
        /// </summary>
        public void AjoutMasquesBoucleSolaire(Boucle_Solaire.IMoteur_Boucle_Solaire aBoucleSolaire, Boucle_Solaire.NORBEMEX_Data_Boucle_Solaire unDataBoucleSolaire)
        {
            string status = "Ajout des masques à l'objet moteur de : " + unDataBoucleSolaire.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            aBoucleSolaire.Id_Ori = unDataBoucleSolaire.Id_Ori;
            // Clone gives the engine its own int array, so later changes to the data's Id_Mas
            // array do not reach the engine, nor the reverse.
            aBoucleSolaire.Id_Mas = (int[])unDataBoucleSolaire.Id_Mas.Clone();
            //Pour les masques des boucles solaires, on ajoute implicitement les masques à la collection des masques
            aBoucleSolaire.Masque_Collection = new COMETH_Masque_Collection();

            // Each mask data is wrapped in the COMETH mask class that matches its runtime type.
            // The is-checks run in this order and the first match wins.
            foreach (PlugOut.NORBEMEX_Data_Masque unDataMasque in unDataBoucleSolaire.COMETH_Masque_Collection)
            {
                if (unDataMasque is NORBEMEX_Masque_Horizontal)
                {
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Horizontal((NORBEMEX_Masque_Horizontal)unDataMasque));
                }

                else if (unDataMasque is NORBEMEX_Masque_Vert_Droite)
                {
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Vert_Droite((NORBEMEX_Masque_Vert_Droite)unDataMasque));
                }

                else if (unDataMasque is NORBEMEX_Masque_Vert_Gauche)
                {
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Vert_Gauche((NORBEMEX_Masque_Vert_Gauche)unDataMasque));
                }

                else if (unDataMasque is NORBEMEX_Masque_Lointain_Azimutal)
                {
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Lointain_Azimutal((NORBEMEX_Masque_Lointain_Azimutal)unDataMasque));
                }

                else if (unDataMasque is NORBEMEX_Masque_Lointain_Vertical)
                {
                    aBoucleSolaire.Masque_Collection.Add(new COMETH_Masque_Lointain_Vertical((NORBEMEX_Masque_Lointain_Vertical)unDataMasque));
                }
                // Index is recorded for every mask, including one that matches none of the five
                // types. In that case Mat_Mask_Data holds more entries than Masque_Collection has
                // masks.
                aBoucleSolaire.Masque_Collection.Mat_Mask_Data.Add(unDataMasque.Index);
            }

            // The loop is registered in the environment before any of its mask data is.
            mEnvironnementProcheDuProjet.Boucle_Solaire_Collection.Add(aBoucleSolaire);
            //D'abord on ajoute la matrice de correspondances à la collection...
            mEnvironnementProcheDuProjet.Masque_Collection.Add_Mat_Masque(aBoucleSolaire.Masque_Collection.Mat_Mask_Data);
            // Mask objects are appended to the environment in the order they entered the loop's
            // collection. For recognised types this follows the order of the Mat_Mask_Data entries
            // added just before.
            foreach (PlugOut.IMoteur_Masque unMoteur_Masque in aBoucleSolaire.Masque_Collection)
            {
                mEnvironnementProcheDuProjet.Masque_Collection.Add(unMoteur_Masque);
            }
        }

        #endregion Ajoute les masques à la boucle solaire

        /// <summary>
        /// Walks buildings, zones and groups in the project data. Each opaque wall whose data
        /// implements the extension interface and has a matching export gets a new engine in the
        /// group at the same position in unProjet. Walls with no match are skipped silently; unlike
        /// the other families, nothing is thrown.
        /// </summary>
        public void AjouteParoisOpaquesAuMoteur(Data.Entree.Data_Projet.COMETH_Data_Projet unDataProjet, COMETH_Projet unProjet)
        {
            string status = "Ajout des parois opaques au moteur";
            COMETH_Status.Status.Declenche_Status(status);

            int i = 0;
            // The cast requires Batiment_Collection to be that concrete List type, or
            // InvalidCastException is thrown; the zone and group casts below carry the same rule.
            foreach (Data.Entree.Bat.Data_Batiment.COMETH_Data_Batiment unDataBatiment in (List<Data.Entree.Bat.Data_Batiment.COMETH_Data_Batiment>)unDataProjet.Batiment_Collection)
            {
                // i, j and k count positions in the data collections and index the engine
                // collections of unProjet. Both trees must hold the same buildings, zones and
                // groups in the same order.
                int j = 0;
                foreach (Data.Entree.Bat.Data_Zone.COMETH_Data_Zone unDataZone in (List<Data.Entree.Bat.Data_Zone.COMETH_Data_Zone>)unDataBatiment.Zone_Collection)
                {
                    int k = 0;
                    foreach (Data.Entree.Bat.Data_Groupe.COMETH_Data_Groupe unDataGroupe in (List<Data.Entree.Bat.Data_Groupe.COMETH_Data_Groupe>)unDataZone.Groupe_Collection)
                    {
                        foreach (NORBEMEX_Data_Paroi_Opaque uneDataParoi in unDataGroupe.Paroi_Opaque_Collection)
                        {
                            // Only walls implementing the extension interface are considered; this
                            // loop skips all others.
                            if (uneDataParoi is RE2020.Extensions.IData_Paroi_Opaque_Extension)
                            {
                                // Same first-match lookup by full runtime type name, over the
                                // opaque-wall import list.
                                IMoteur_Paroi_Opaque laValeur = paroiOpaqueExtensions
                                    .Where(extension => extension.Metadata.DataType == uneDataParoi.GetType().ToString())
                                    .Select(extension => extension.Value).FirstOrDefault();
                                if (laValeur != null)
                                {
                                    // A fresh wall engine is created for each wall and given the
                                    // very same data object that was iterated.
                                    IMoteur_Paroi_Opaque moteurParoiOpaque = (IMoteur_Paroi_Opaque)Activator.CreateInstance(laValeur.GetType());
                                    moteurParoiOpaque.Data = uneDataParoi;
                                    unProjet.Batiment_Collection[i].Zone_Collection[j].Groupe_Collection[k].Paroi_Opaque_Collection.Add(moteurParoiOpaque);
                                    // The wall gets its orientation index first, then its clock
                                    // subscriptions, and its inputs are injected last.
                                    AjouteParoiOpaqueAEnvironnementProche(moteurParoiOpaque);
                                    AjouteParoiOpaqueAuCadenceur(moteurParoiOpaque);
                                    AjouteEntreesExtension(moteurParoiOpaque);
                                }
                            }
                        }
                        // k advances for every group, whether or not that group held an extension
                        // wall, so the positions stay aligned. j and k restart at zero for each
                        // new parent.
                        k++;
                    }
                    j++;
                }
                i++;
            }
        }

        /// <summary>
        /// Walls hook all three clock phases: OnInitialization runs Initialise, OnNewHour runs
        /// CalculPasDeTemps and OnFinalization runs Termine. Initialise therefore runs only if
        /// OnInitialization is raised after this subscription.
        /// </summary>
        private void AjouteParoiOpaqueAuCadenceur(IMoteur_Paroi_Opaque nouvelleParoi)
        {
            string status = "Chargement de l'objet moteur de : paroiOpaque";
            COMETH_Status.Status.Declenche_Status(status);
            mCadenceur.OnInitialization += nouvelleParoi.Initialise;
            mCadenceur.OnNewHour += nouvelleParoi.CalculPasDeTemps;
            mCadenceur.OnFinalization += nouvelleParoi.Termine;
        }

        /// <summary>
        /// Gives the wall an orientation index, which is the position of its (Alpha, Beta) pair in
        /// the environment's parallel arrays; a new pair is appended. Example: with Alpha [0, 90]
        /// and Beta [0, 180], a wall at 90/180 gets index 1. A wall at 45/0 turns the arrays into
        /// [0, 90, 45] and [0, 180, 0] and gets index 2.
        /// </summary>
        private void AjouteParoiOpaqueAEnvironnementProche(IMoteur_Paroi_Opaque paroiOpaque)
        {
            string status = "Chargement de l'objet moteur de : paroiOpaque";
            COMETH_Status.Status.Declenche_Status(status);

            double[] alphas = mEnvironnementProcheDuProjet.Alpha;
            double[] betas = mEnvironnementProcheDuProjet.Beta;
            bool exists = false;
            // The loop runs over alphas.Length and reads betas[i], so the Beta array must be at
            // least as long as Alpha. Comparison is exact on doubles, so 90 and 90.0000001 count
            // as different orientations.
            for (int i = 0; i < alphas.Length; ++i)
            {
                if (alphas[i] == paroiOpaque.Data.Alpha && betas[i] == paroiOpaque.Data.Beta)
                {
                    mEnvironnementProcheDuProjet.IdOriParoiOpaques.Add(paroiOpaque, i);
                    exists = true;
                }
            }
            // For a new pair, both arrays are rebuilt one element longer and replace the
            // environment's arrays. A reference to the old arrays taken earlier does not see this
            // addition.
            if (!exists)
            {
                List<double> alphasList = new List<double>(alphas);
                alphasList.Add(paroiOpaque.Data.Alpha);
                List<double> betasList = new List<double>(betas);
                betasList.Add(paroiOpaque.Data.Beta);
                mEnvironnementProcheDuProjet.Alpha = alphasList.ToArray();
                mEnvironnementProcheDuProjet.Beta = betasList.ToArray();
                // Count - 1 is the position of the pair just appended; with three entries, for
                // instance, the wall gets index 2.
                mEnvironnementProcheDuProjet.IdOriParoiOpaques.Add(paroiOpaque, alphasList.Count - 1);

            }
        }

        #region COMETH_Moteur_Gestion_Auto_Protection_Mobile
        /// <summary>
        /// Builds the automatic mobile-protection control engine. Unlike the other Ajoute methods,
        /// an unmatched data type returns null instead of throwing.
        /// </summary>
        public IMoteur_CTRL_Gestion_Auto_PM_Extension AjouteUneGestionAutoProtectionMobile(IData_Gestion_Auto_Protection_Mobile_Extension aData_Gestion_Auto_PM_extension)
        {
            string status = "Chargement de l'objet moteur de : " + aData_Gestion_Auto_PM_extension.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);

            // Same first-match lookup on the full runtime type name, over the mobile-protection
            // import list.
            IMoteur_CTRL_Gestion_Auto_PM_Extension moteur_Gestion_Auto_PM_extension = gestionAutoProtectionMobileExtensions
                .Where(extension => extension.Metadata.DataType == aData_Gestion_Auto_PM_extension.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (moteur_Gestion_Auto_PM_extension != null)
            {
                // A fresh instance of the matched type, as elsewhere; the looked-up export serves
                // only as the type to instantiate.
                IMoteur_CTRL_Gestion_Auto_PM_Extension newMoteur_Gestion_Auto_PM_extension = (IMoteur_CTRL_Gestion_Auto_PM_Extension)Activator.CreateInstance(moteur_Gestion_Auto_PM_extension.GetType());
                // Here inputs are injected before Data is set, and Initialise is called last,
                // after the clock subscriptions.
                AjouteEntreesExtension(newMoteur_Gestion_Auto_PM_extension);
                newMoteur_Gestion_Auto_PM_extension.Data = aData_Gestion_Auto_PM_extension;
                mCadenceur.OnNewHour += newMoteur_Gestion_Auto_PM_extension.Init_OnNewHour;
                mCadenceur.OnFinalization += newMoteur_Gestion_Auto_PM_extension.Termine;
                newMoteur_Gestion_Auto_PM_extension.Initialise();
                return newMoteur_Gestion_Auto_PM_extension;
            }
            else
                return null;
        }
        #endregion COMETH_Moteur_Gestion_Auto_Protection_Mobile

        /// <summary>
        /// Recherche l'objet moteur de ballon décentralisé PCAD correspondant au DataBallon
        /// </summary>
        /// <param name="unDataBallon">Le DataBallon concerné</param>
        /// <returns>L'objet moteur trouvé</returns>
        public IMoteur_Ballon_Decentralise_PCAD_Extension AjouteBallonDecentralisePCADAuMoteur(NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD unDataBallon)
        {
            // Tank data is matched on its full runtime type name against the decentralised-tank
            // import list.
            string status = "Chargement de l'objet moteur de : " + unDataBallon.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);

            IMoteur_Ballon_Decentralise_PCAD_Extension laValeur = ballonsDecentralisesPCADExtensions
                .Where(extension => extension.Metadata.DataType == unDataBallon.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                // Returns only a fresh instance. This method sets no Data, injects no inputs and
                // adds no clock handlers.
                IMoteur_Ballon_Decentralise_PCAD_Extension moteurBallonDecentralise = (IMoteur_Ballon_Decentralise_PCAD_Extension)Activator.CreateInstance(laValeur.GetType());
                return moteurBallonDecentralise;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataBallon.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Direct-cooling distribution engine, built with the usual sequence: lookup, fresh
        /// instance, Data, Initialise, inputs, subscriptions. Throws CoreCompositionException when
        /// no export declares the data type.
        /// </summary>
        public IMoteur_Distribution_Rafraichissement_Direct AjouteDistributionRafraichissementDirectAuMoteur(IData_Distribution_Rafraichissement_Direct_Extension unDataDistributionRafDirect)
        {
            string status = "Chargement de l'objet moteur de : " + unDataDistributionRafDirect.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            IMoteur_Distribution_Rafraichissement_Direct_Extension laValeur = DistributionRafDirectExtensions
                .Where(extension => extension.Metadata.DataType == unDataDistributionRafDirect.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();

            if (laValeur != null)
            {
                IMoteur_Distribution_Rafraichissement_Direct_Extension moteurDistributionRafDirect = (IMoteur_Distribution_Rafraichissement_Direct_Extension)Activator.CreateInstance(laValeur.GetType());
                // The data must also be a NORBEMEX_Data_Distribution_Rafraichissement_Direct for
                // this cast to succeed.
                moteurDistributionRafDirect.Data = (NORBEMEX_Data_Distribution_Rafraichissement_Direct)unDataDistributionRafDirect;
                moteurDistributionRafDirect.Initialise();
                AjouteEntreesExtension(moteurDistributionRafDirect);
                mCadenceur.OnNewHour += moteurDistributionRafDirect.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurDistributionRafDirect.Termine;
                return moteurDistributionRafDirect;
            }
            else
            {
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataDistributionRafDirect.GetType().ToString() + " a généré une erreur !\n");
            }
        }

        /// <summary>
        /// Direct-cooling emission engine, built with the same sequence as the distribution engine
        /// above.
        /// </summary>
        public IMoteur_Emission_Rafraichissement_Direct AjouteEmissionRafraichissementDirectAuMoteur(IData_Emission_Rafraichissement_Direct_Extension unDataEmissionRafDirect)
        {
            string status = "Chargement de l'objet moteur de : " + unDataEmissionRafDirect.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);

            // var stands for the emission extension interface; the lookup is the usual first match
            // on the full runtime type name.
            var laValeur = EmissionRafDirectExtensions
                .Where(extension => extension.Metadata.DataType == unDataEmissionRafDirect.GetType().ToString())
                .Select(extension => extension.Value).FirstOrDefault();
            if (laValeur != null)
            {
                // A fresh engine of the matched export type; its Data cast requires the NORBEMEX
                // emission data type.
                var moteurEmissionRafDirect = (IMoteur_Emission_Rafraichissement_Direct_Extension)Activator.CreateInstance(laValeur.GetType());
                moteurEmissionRafDirect.Data = (NORBEMEX_Data_Emission_Rafraichissement_Direct)unDataEmissionRafDirect;
                moteurEmissionRafDirect.Initialise();
                AjouteEntreesExtension(moteurEmissionRafDirect);
                mCadenceur.OnNewHour += moteurEmissionRafDirect.Init_OnNewHour;
                mCadenceur.OnFinalization += moteurEmissionRafDirect.Termine;
                return moteurEmissionRafDirect;
            }
            else
                throw new CoreCompositionException("L'invocation de l'objet moteur de : " + unDataEmissionRafDirect.GetType().ToString() + " a généré une erreur !\n");
        }

        /// <summary>
        /// Assigne les données contenues dans Cadenceur, Climat à l'objet moteur spécifique représenté par nouvelObjet
        /// </summary>
        /// <param name="nouvelObjet">Un objet quelconque dont la classe doit posséder les attributs appropriés</param>
        private void AjouteEntreesExtension(object nouvelObjet)
        {
            // Injects inputs by reflection. On each public property of the engine, an
            // RT_SortieCalendrier attribute names a clock property and an RT_SortieClimat
            // attribute names a climate property, and that property's current value is assigned to
            // it.
            string status = "Transmission des données à : " + nouvelObjet.GetType().Name;
            COMETH_Status.Status.Declenche_Status(status);
            Type type1 = nouvelObjet.GetType();
            // GetProperties without flags returns every public property, inherited ones included,
            // so non-public properties are never filled.
            PropertyInfo[] aPropertyInfos = type1.GetProperties();
            foreach (PropertyInfo aPropertyInfo in aPropertyInfos)
            {
                // A property carrying both attributes receives both assignments in attribute
                // order, and the last one stays.
                Attribute[] someCustomAttributes = Attribute.GetCustomAttributes(aPropertyInfo);
                foreach (Attribute someCustomAttribute in someCustomAttributes)
                {
                    if (someCustomAttribute is RT_SortieCalendrier)
                    {
                        // Sortie.ToString() must equal a property name of
                        // COMETH_CadenceurDuProjetCourant exactly. Otherwise GetProperty returns
                        // null and the next line throws NullReferenceException.
                        string cadenceur = (someCustomAttribute as RT_SortieCalendrier).Sortie.ToString();
                        PropertyInfo aPropertyInfo2 = typeof(COMETH_CadenceurDuProjetCourant).GetProperty(cadenceur);
                        // The clock value is read once, at this moment. SetValue throws if the
                        // engine property has no setter or its type cannot take the value.
                        aPropertyInfo.SetValue(nouvelObjet, aPropertyInfo2.GetValue(mCadenceur, null), null);
                    }
                    else if (someCustomAttribute is RT_SortieClimat)
                    {
                        string climat = (someCustomAttribute as RT_SortieClimat).Sortie.ToString();
                        // The same rule applies for climate: the name must match a property of
                        // COMETH_ClimatDuProjetCourant, and the value is read from mClimat at the
                        // time of the call.
                        PropertyInfo aPropertyInfo2 = typeof(COMETH_ClimatDuProjetCourant).GetProperty(climat);
                        aPropertyInfo.SetValue(nouvelObjet, aPropertyInfo2.GetValue(mClimat, null), null);
                    }
                }
            }
        }
    }
}
