/*
 * Discovers plug-in data types through MEF and links each one to the XML root element name that
 * identifies it. The constructor builds a catalog from this assembly and, when the folder exists,
 * from the assemblies in ExtensionSetup.Path_Extension. It then composes this object, so that each
 * ImportMany field receives every export of its contract wrapped in a Lazy. Each contract field
 * has a pair of methods: one lists every discovered type with its XmlRoot element name, and the
 * other returns the type whose element name equals a given string. Both read only the fields that
 * composition fills, so they depend on the constructor having run ComposeParts first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;

using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe_Mixte;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.EspaceTampon;


namespace RT2012.Extensions.ExtensionsManager
{
    /// <summary>
    /// Registry of extension data types, grouped by contract. Each group is read by a listing
    /// method and a lookup method that share the same reflection steps: instantiate the export,
    /// take its runtime type, and read the XmlRootAttribute declared directly on it.
    /// </summary>
    internal class ExtensionsManager
    {
        #region Variables

        /// <summary>
        /// Holds the composition container for the lifetime of the manager. The Lazy exports in the
        /// fields below are created through it when their Value is first read.
        /// </summary>
        private CompositionContainer _container;

        /// <summary>
        /// ImportMany gathers every export of this contract found in the catalog, including none,
        /// into the sequence. Each Lazy pairs the export with its metadata view. Only
        /// ObtientTypesDataGenerateurInstantane and ObtientTypeDataGenerateurInstantane read this
        /// field.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Generateur_Instantane_Extension, IData_Generateur_Instantane_Extension_Metadata>> generateursInstantanesDataExtensions;
        /// <summary>
        /// Read by ObtientTypesDataSourceBallon and ObtientTypeDataSourceBallon; filled by the same
        /// ComposeParts call as every other ImportMany field here.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Source_Ballon_Base_Extension, IData_Source_Ballon_Base_Extension_Metadata>> sourcesBallonDataExtensions;
        /// <summary>
        /// Fully qualified with the PlugOut namespace. Read by the two SourceBallonAppoint methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension, RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension_Metadata>> sourcesBallonAppointDataExtensions;
        /// <summary>
        /// Read by the two SourceAmont methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Source_Amont_Extension, IData_Source_Amont_Extension_Metadata>> source_amontDataExtensions;
        /// <summary>
        /// Read by the two VentilationMecanique methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_Extension_Metadata>> ventilation_mecaniqueDataExtensions;
        /// <summary>
        /// Read by the two DistributionIntergroupeECS methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension, RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension_Metadata>> distribution_intergroupe_EcsDataExtensions;
        /// <summary>
        /// Read by the two EspaceTampon methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Extension, RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Extension_Metadata>> espaces_tamponDataExtensions;
        /// <summary>
        /// Read by the two DistributionIntergroupeChaud methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension, RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension_Metadata>> distribution_intergroupe_ChaudDataExtensions;
        /// <summary>
        /// Read by the two DistributionIntergroupeMixte methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension, RT2012.Extensions.Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension_Metadata>> distribution_intergroupe_MixteDataExtensions;
        /// <summary>
        /// Production_Stockage has no using directive in this file, so its contract and metadata
        /// types are written fully qualified. Read by the two ProductionStockage methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension, RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension_Metadata>> productionsStockageDataExtensions;
        /// <summary>
        /// Read by the two BoucleSolaireProdCAD methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire_ProdCAD_Extension_Metadata>> bouclesSolairesProdCadDataExtensions;
        /// <summary>
        /// Read by the two BallonDecentralise methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Ballon_Decentralise_Extension, IData_Ballon_Decentralise_Extension_Metadata>> ballonsDecentralisesDataExtensions;
        /// <summary>
        /// Also from Production_Stockage, and read by the two GestionRegulationThermostat methods.
        /// Those methods use a shorter name than this field.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<RT2012.Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension, RT2012.Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata>> gestionRegulationThermostatBallonDataExtensions;
        /// <summary>
        /// Read by the two GestionAutoPM methods. The lookup of this pair returns null instead of
        /// throwing when nothing matches.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Gestion_Auto_Protection_Mobile_Extension, IData_Gestion_Auto_Protection_Mobile_Extension_Metadata>> GestionAutoPMDataExtensions;
        /// <summary>
        /// Read by the two DistributionRafraichissementDirect methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Distribution_Rafraichissement_Direct_Extension, IData_Distribution_Rafraichissement_Direct_Extension_Metadata>> Distribution_Rafraichissement_DirectDataExtensions;
        /// <summary>
        /// Read by the two EmissionRafraichissementDirect methods.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IData_Emission_Rafraichissement_Direct_Extension, IData_Emission_Rafraichissement_Direct_Extension_Metadata>> Emission_Rafraichissement_DirectDataExtensions;

        #endregion

        #region Constructeur & Destructeur

        /// <summary>
        /// Builds the catalog and composes this instance in one step. Every public method below
        /// iterates the import fields, so a manager is only usable after this constructor has run.
        /// </summary>
        internal ExtensionsManager()
        {
            // An AggregateCatalog lets parts from several sources be offered through one
            // container. Here those sources are this assembly and an optional extension folder.
            AggregateCatalog catalog = new AggregateCatalog();
            // Parts declared in the assembly that contains this class are always part of the
            // catalog, even when no extension folder exists.
            catalog.Catalogs.Add(new AssemblyCatalog(this.GetType().Assembly));
            // The folder is added only if it exists, because constructing a DirectoryCatalog on a
            // missing path throws. With the default search pattern, it loads the .dll files
            // directly in that folder.
            if (System.IO.Directory.Exists(ExtensionSetup.Path_Extension)) catalog.Catalogs.Add(new DirectoryCatalog(ExtensionSetup.Path_Extension));
            // The container is built over the finished catalog, so catalogs must all be added
            // before this line for their parts to be seen by ComposeParts.
            _container = new CompositionContainer(catalog);

            try
            {
                // The progress message is raised before composition starts, because ComposeParts
                // can take time when it scans and loads extension assemblies.
                COMETH.COMETH_Status.Status.Declenche_Status("Construction du catalogue des extensions dynamiques");
                // Satisfies every ImportMany field of this object from the catalog. This is the
                // only place where those fields are assigned.
                _container.ComposeParts(this);
            }
            catch (CompositionException compositionException)
            {
                // A composition failure is written to the console and not rethrown, so the
                // constructor returns normally even when composition did not succeed.
                Console.WriteLine(compositionException.ToString());
            }
        }

		#endregion

		#region Générateurs instantanés

		/// <summary>
		/// Returns every instant generator data type found, mapped to its XmlRoot element name.
		/// Reading Value creates each export instance through the container. Types without an
		/// XmlRootAttribute declared on them are left out, and an empty dictionary is returned when
		/// no export exists.
		/// </summary>
		public Dictionary<Type, String> ObtientTypesDataGenerateurInstantane()
        {

            // The Type is the key, so two exports of the same runtime type would make Add throw an
            // ArgumentException. Two types with the same element name are both kept, because only
            // keys must be unique.
            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            // Export order follows the catalog, so the dictionary content is the same across
            // calls, but its order is not something callers should rely on.
            foreach (Lazy<IData_Generateur_Instantane_Extension, IData_Generateur_Instantane_Extension_Metadata> dataExtension in generateursInstantanesDataExtensions)
            {
                // The false argument limits the search to attributes declared on the runtime type
                // itself. An XmlRoot set only on a base class is not seen.
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    // Attributes other than XmlRootAttribute, for example export or metadata
                    // attributes, are skipped.
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        // Example: an export whose class carries XmlRoot("A") adds the entry (that
                        // class, "A").
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        // Stops at the first XmlRootAttribute so that a type is added at most once
                        // by this loop.
                        break;
                    }
                }
            }

            // A new dictionary is built on each call. Changing it does not affect the imports or
            // later calls.
            return dictionnaire;
        }

        /// <summary>
        /// Finds the instant generator data type whose XmlRoot element name equals unType, using
        /// the same reflection as ObtientTypesDataGenerateurInstantane. The comparison uses string
        /// equality, so it is ordinal and case-sensitive: "A" matches XmlRoot("A"), while "a" does
        /// not and ends in NotAKnownExtension.
        /// </summary>
        public Type ObtientTypeDataGenerateurInstantane(String unType)
        {

            // A progress message naming the requested element is raised before the search, so it
            // is sent even when the lookup then fails.
            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Generateur_Instantane_Extension, IData_Generateur_Instantane_Extension_Metadata> dataExtension in generateursInstantanesDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    // Returns at the first match in import order. If two exports declare the same
                    // element name, the first one wins.
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            // Reached only when no export declares a matching XmlRoot name, which includes the
            // case where the contract has no exports at all.
            throw new NotAKnownExtension(unType);
        }

		#endregion

		#region Source_Ballon
		// source_ballon
        public Dictionary<Type, String> ObtientTypesDataSourceBallon()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Source_Ballon_Base_Extension, IData_Source_Ballon_Base_Extension_Metadata> dataExtension in sourcesBallonDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        // The runtime type of the export instance becomes the key, so the same
                        // class exported twice makes Add throw an ArgumentException.
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Case-sensitive lookup by XmlRoot element name over the ballon sources. It returns the
        /// first match, or throws NotAKnownExtension when there is none.
        /// </summary>
        public Type ObtientTypeDataSourceBallon(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Source_Ballon_Base_Extension, IData_Source_Ballon_Base_Extension_Metadata> dataExtension in sourcesBallonDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }
		// source_ballon_appoint
        public Dictionary<Type, String> ObtientTypesDataSourceBallonAppoint()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension, RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension_Metadata> dataExtension in sourcesBallonAppointDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a backup ballon source data type by exact XmlRoot element name. It throws
        /// NotAKnownExtension when no export matches.
        /// </summary>
        public Type ObtientTypeDataSourceBallonAppoint(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension, RT2012.Extensions.PlugOut.IData_Source_Ballon_Appoint_Extension_Metadata> dataExtension in sourcesBallonAppointDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
					
                    // Both conditions must hold: the attribute is an XmlRootAttribute, and its
                    // ElementName equals unType exactly.
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }
		// Source_amont
        public Dictionary<Type, String> ObtientTypesDataSourceAmont()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Source_Amont_Extension, IData_Source_Amont_Extension_Metadata> dataExtension in source_amontDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up an upstream source data type by exact XmlRoot element name. It throws
        /// NotAKnownExtension when nothing matches.
        /// </summary>
        public Type ObtientTypeDataSourceAmont(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Source_Amont_Extension, IData_Source_Amont_Extension_Metadata> dataExtension in source_amontDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }
		// distribution_intergroupe_ECS
        public Dictionary<Type, String> ObtientTypesDataDistributionIntergroupeECS()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension, RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension_Metadata> dataExtension in distribution_intergroupe_EcsDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up an intergroup ECS distribution data type by exact element name. It raises the
        /// same progress message as the other lookups before searching.
        /// </summary>
        public Type ObtientTypeDataDistributionIntergroupeECS(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension, RT2012.Extensions.Distribution_Intergroupe_ECS.IData_Distribution_Intergroupe_ECS_Extension_Metadata> dataExtension in distribution_intergroupe_EcsDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

		#endregion

		// Espace_Tampon
        public Dictionary<Type, String> ObtientTypesDataEspaceTampon()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Extension, RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Extension_Metadata> dataExtension in espaces_tamponDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a buffer space data type by exact element name. Unlike most lookups here, it
        /// raises no progress message before the search, but it still throws NotAKnownExtension on
        /// no match.
        /// </summary>
        public Type ObtientTypeDataEspaceTampon(String unType)
        {

            foreach (Lazy<RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Extension, RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Extension_Metadata> dataExtension in espaces_tamponDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            // An unmatched name, including a wrong letter case, ends here.
            throw new NotAKnownExtension(unType);
        }

		// Ventilation Mecanique
        public Dictionary<Type, String> ObtientTypesDataVentilationMecanique()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_Extension_Metadata> dataExtension in ventilation_mecaniqueDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a mechanical ventilation data type by exact element name. It throws
        /// NotAKnownExtension when no export matches.
        /// </summary>
        public Type ObtientTypeDataVentilationMecanique(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_Extension_Metadata> dataExtension in ventilation_mecaniqueDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

		// distribution_intergroupe_chaud
		public Dictionary<Type, String> ObtientTypesDataDistributionIntergroupeChaud()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension, RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension_Metadata> dataExtension in distribution_intergroupe_ChaudDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up an intergroup heating distribution data type by exact element name. It throws
        /// NotAKnownExtension when none matches.
        /// </summary>
        public Type ObtientTypeDataDistributionIntergroupeChaud(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension, RT2012.Extensions.Distribution_Intergroupe_Chaud.IData_Distribution_Intergroupe_Chaud_Extension_Metadata> dataExtension in distribution_intergroupe_ChaudDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

        // distribution_intergroupe_Mixte
        public Dictionary<Type, String> ObtientTypesDataDistributionIntergroupeMixte()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension, RT2012.Extensions.Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension_Metadata> dataExtension in distribution_intergroupe_MixteDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up an intergroup mixed distribution data type by exact element name. It throws
        /// NotAKnownExtension when none matches.
        /// </summary>
        public Type ObtientTypeDataDistributionIntergroupeMixte(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<RT2012.Extensions.Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension, RT2012.Extensions.Distribution_Intergroupe_Mixte.IData_Distribution_Intergroupe_Mixte_Extension_Metadata> dataExtension in distribution_intergroupe_MixteDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

        // Production_Stockage
        public Dictionary<Type, String> ObtientTypesDataProductionStockage()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension, RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension_Metadata> dataExtension in productionsStockageDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a production-storage data type by exact element name. It throws
        /// NotAKnownExtension when none matches.
        /// </summary>
        public Type ObtientTypeDataProductionStockage(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension, RT2012.Extensions.Production_Stockage.IData_Production_Stockage_Extension_Metadata> dataExtension in productionsStockageDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

        // GestionRegulationThermostat
        public Dictionary<Type, String> ObtientTypesDataGestionRegulationThermostat()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<RT2012.Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension, RT2012.Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata> dataExtension in gestionRegulationThermostatBallonDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a ballon thermostat regulation data type by exact element name. It throws
        /// NotAKnownExtension when none matches.
        /// </summary>
        public Type ObtientTypeDataGestionRegulationThermostat(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<RT2012.Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension, RT2012.Extensions.Production_Stockage.IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata> dataExtension in gestionRegulationThermostatBallonDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

        // Boucle_Solaire_ProdCAD
        public Dictionary<Type, String> ObtientTypesDataBoucleSolaireProdCAD()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire_ProdCAD_Extension_Metadata> dataExtension in bouclesSolairesProdCadDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a solar loop data type by exact element name. It throws NotAKnownExtension when
        /// none matches.
        /// </summary>
        public Type ObtientTypeDataBoucleSolaireProdCAD(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire_ProdCAD_Extension_Metadata> dataExtension in bouclesSolairesProdCadDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

        // Gestion Auto PM
        public Dictionary<Type, String> ObtientTypesDataGestionAutoPM()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Gestion_Auto_Protection_Mobile_Extension, IData_Gestion_Auto_Protection_Mobile_Extension_Metadata> dataExtension in GestionAutoPMDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a GestionAutoPM data type by exact element name. This lookup raises no progress
        /// message, and it signals a missing match by returning null instead of throwing, so
        /// callers must test the result.
        /// </summary>
        public Type ObtientTypeDataGestionAutoPM(String unType)
        {

            foreach (Lazy<IData_Gestion_Auto_Protection_Mobile_Extension, IData_Gestion_Auto_Protection_Mobile_Extension_Metadata> dataExtension in GestionAutoPMDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            // Reached when no export declares a matching XmlRoot name, or when the contract has no
            // exports. The caller receives null.
            return null;
        }

        // BallonsDecentralises
        public Dictionary<Type, String> ObtientTypesDataBallonDecentralise()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Ballon_Decentralise_Extension, IData_Ballon_Decentralise_Extension_Metadata> dataExtension in ballonsDecentralisesDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a decentralised ballon data type by exact element name. It throws
        /// NotAKnownExtension when none matches.
        /// </summary>
        public Type ObtientTypeDataBallonDecentralise(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Ballon_Decentralise_Extension, IData_Ballon_Decentralise_Extension_Metadata> dataExtension in ballonsDecentralisesDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }

        // Distrib_Rafraichissement_Direct

        public Dictionary<Type, String> ObtientTypesDataDistributionRafraichissementDirect()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Distribution_Rafraichissement_Direct_Extension, IData_Distribution_Rafraichissement_Direct_Extension_Metadata> dataExtension in Distribution_Rafraichissement_DirectDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a direct cooling distribution data type by exact element name. It throws
        /// NotAKnownExtension when none matches.
        /// </summary>
        public Type ObtientTypeDataDistributionRafraichissementDirect(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Distribution_Rafraichissement_Direct_Extension, IData_Distribution_Rafraichissement_Direct_Extension_Metadata> dataExtension in Distribution_Rafraichissement_DirectDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            throw new NotAKnownExtension(unType);
        }


        // Emission_Rafraichissement_Direct

        public Dictionary<Type, String> ObtientTypesDataEmissionRafraichissementDirect()
        {

            Dictionary<Type, String> dictionnaire = new Dictionary<Type, String>();

            foreach (Lazy<IData_Emission_Rafraichissement_Direct_Extension, IData_Emission_Rafraichissement_Direct_Extension_Metadata> dataExtension in Emission_Rafraichissement_DirectDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if (attribut is System.Xml.Serialization.XmlRootAttribute)
                    {
                        dictionnaire.Add(dataExtension.Value.GetType(), (attribut as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }

            return dictionnaire;
        }

        /// <summary>
        /// Looks up a direct cooling emission data type by exact element name. It raises the
        /// progress message first, then throws NotAKnownExtension when no export matches.
        /// </summary>
        public Type ObtientTypeDataEmissionRafraichissementDirect(String unType)
        {

            COMETH.COMETH_Status.Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);

            foreach (Lazy<IData_Emission_Rafraichissement_Direct_Extension, IData_Emission_Rafraichissement_Direct_Extension_Metadata> dataExtension in Emission_Rafraichissement_DirectDataExtensions)
            {
                foreach (Attribute attribut in dataExtension.Value.GetType().GetCustomAttributes(false))
                {
                    if ((attribut is System.Xml.Serialization.XmlRootAttribute) && ((attribut as System.Xml.Serialization.XmlRootAttribute).ElementName == unType)) return dataExtension.Value.GetType();
                }
            }

            // As in the other throwing lookups, the exception carries the requested name, so the
            // caller can report which element was not recognised.
            throw new NotAKnownExtension(unType);
        }
    }
}
