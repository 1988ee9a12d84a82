/*
 * Discovers extension classes through MEF and maps their XML root element names to their concrete
 * types, so that XML-serialized data can be matched to the class that reads it. The constructor
 * builds one container from this assembly and two optional extension folders, then fills sixteen
 * import collections, one per kind of extension data. Each kind has a pair of methods. The plural
 * one lists every discovered type with its XmlRoot name. The singular one returns the type whose
 * XmlRoot name equals a given string. Both read the Lazy values, so the first call after
 * construction creates the extension instances, and the constructor must have run first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.Declaration_Vitrage;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.Distribution_Intergroupe_Chaud;
using RE2020.Extensions.Distribution_Intergroupe_Mixte;
using System.IO;
using System.Xml.Serialization;
using COMETH.COMETH_Status;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using GARTARA.RE2020.ValueCore.Ballon;
using RE2020.Extensions.PlugOut;

namespace RE2020.Extensions.ExtensionsManager
{
    /// <summary>
    /// Holds the composed container and the imported extension collections. Every query method only
    /// reads these fields after construction, and none of them adds or removes an entry.
    /// </summary>
    class ExtensionsManager
    {
        /// <summary>
        /// Keeps the container alive for the lifetime of the manager. The Lazy exports in the
        /// import fields are created through it on first access to Value.
        /// </summary>
        private CompositionContainer _container;
        /// <summary>
        /// Filled by ComposeParts in the constructor with every export of this interface found in
        /// the catalogs. Lazy defers building each extension object until a method reads Value. The
        /// metadata half of each pair is not consulted here: matching relies only on the XmlRoot
        /// attribute of the concrete type.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Generateur_Instantane_Extension, IData_Generateur_Instantane_Extension_Metadata>> generateursInstantanesDataExtensions;
        /// <summary>
        /// Read by ObtientTypesDataSourceBallon and ObtientTypeDataSourceBallon.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Source_Ballon_Base_Extension, IData_Source_Ballon_Base_Extension_Metadata>> sourcesBallonDataExtensions;
        /// <summary>
        /// Read by the SourceBallonAppoint pair of methods.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Source_Ballon_Appoint_Extension, IData_Source_Ballon_Appoint_Extension_Metadata>> sourcesBallonAppointDataExtensions;
        /// <summary>
        /// Read by the SourceAmont pair of methods.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Source_Amont_Extension, IData_Source_Amont_Extension_Metadata>> source_amontDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_Extension_Metadata>> ventilation_mecaniqueDataExtensions;
        /// <summary>
        /// Read by the DistributionIntergroupeECS pair of methods.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Distribution_Intergroupe_ECS_Extension, IData_Distribution_Intergroupe_ECS_Extension_Metadata>> distribution_intergroupe_EcsDataExtensions;
        /// <summary>
        /// Read by the EspaceTampon pair. Its lookup neither reports a status nor differs otherwise
        /// from the common pattern.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Espace_Tampon_Extension, IData_Espace_Tampon_Extension_Metadata>> espaces_tamponDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Distribution_Intergroupe_Chaud_Extension, IData_Distribution_Intergroupe_Chaud_Extension_Metadata>> distribution_intergroupe_ChaudDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Distribution_Intergroupe_Mixte_Extension, IData_Distribution_Intergroupe_Mixte_Extension_Metadata>> distribution_intergroupe_MixteDataExtensions;
        /// <summary>
        /// Read by the ProductionStockage pair of methods.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Production_Stockage_Extension, IData_Production_Stockage_Extension_Metadata>> productionsStockageDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire_ProdCAD_Extension_Metadata>> bouclesSolairesProdCadDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Ballon_Decentralise_Extension, IData_Ballon_Decentralise_Extension_Metadata>> ballonsDecentralisesDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Gestion_Regulation_Thermostat_Ballon_Extension, IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata>> gestionRegulationThermostatBallonDataExtensions;
        /// <summary>
        /// Read by the GestionAutoPM pair. Its lookup returns null instead of throwing when nothing
        /// matches.
        /// </summary>
        [ImportMany]
        IEnumerable<Lazy<IData_Gestion_Auto_Protection_Mobile_Extension, IData_Gestion_Auto_Protection_Mobile_Extension_Metadata>> GestionAutoPMDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Distribution_Rafraichissement_Direct_Extension, IData_Distribution_Rafraichissement_Direct_Extension_Metadata>> Distribution_Rafraichissement_DirectDataExtensions;
        [ImportMany]
        IEnumerable<Lazy<IData_Emission_Rafraichissement_Direct_Extension, IData_Emission_Rafraichissement_Direct_Extension_Metadata>> Emission_Rafraichissement_DirectDataExtensions;
        /// <summary>
        /// Builds the catalog, creates the container and composes this instance, which assigns
        /// every ImportMany field. A CompositionException is only written to the console, so
        /// construction still finishes and the caller gets an instance even when composition
        /// failed.
        /// </summary>
        internal ExtensionsManager()
        {
            // The aggregate lets exports from this assembly and from both optional folders be
            // resolved by one container.
            var cats = new AggregateCatalog();
            // Adds the assembly that contains this class, so extensions compiled into it are found
            // even when neither folder exists.
            cats.Catalogs.Add(new AssemblyCatalog(this.GetType().Assembly));
            // DirectoryCatalog throws DirectoryNotFoundException for a missing folder, so the
            // folder is only added when it exists. A missing folder simply contributes no
            // extensions.
            if (Directory.Exists(ExtensionSetup.Path_Extension))
                cats.Catalogs.Add(new DirectoryCatalog(ExtensionSetup.Path_Extension));
            // Same existence guard for the integrated extensions folder. When both folders are
            // absent, the container sees only this assembly's exports.
            if (Directory.Exists(ExtensionSetup.Path_Extension_Integrated))
            {
                cats.Catalogs.Add(new DirectoryCatalog(ExtensionSetup.Path_Extension_Integrated));
                
            }
            // The container is created after all catalogs have been added, so composition sees all
            // three sources.
            this._container = new CompositionContainer(cats);

            try
            {
                // Reports progress before composition, which may take time while the folder
                // assemblies are scanned.
                Status.Declenche_Status("Construction du catalogue des extensions dynamiques");
                // Satisfies the ImportMany fields of this object. Until this succeeds, the import
                // fields have not been assigned by composition.
                this._container.ComposeParts(this);
            }
            catch (CompositionException compositionException)
            {
                // Composition errors are logged to the console and swallowed rather than rethrown.
                System.Console.WriteLine(compositionException.ToString());
            }
        }
        /// <summary>
        /// Lists every generator data export as concrete type mapped to its XmlRoot element name.
        /// Exports without an XmlRoot attribute are left out. For example, an export of class G
        /// declared with [Serializable, XmlRoot("Gx")] gives the entry {typeof(G), "Gx"}. The
        /// Serializable attribute is skipped, and the loop breaks after Gx.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataGenerateurInstantane()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Generateur_Instantane_Extension, IData_Generateur_Instantane_Extension_Metadata> unGenerateurData in generateursInstantanesDataExtensions)
            {
                // Reading Value creates the export instance on first access. Passing false to
                // GetCustomAttributes reads only the attributes declared on the concrete type
                // itself, not on its base classes.
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    // The attributes come back as objects, so each one is type-tested. Any other
                    // attribute is ignored.
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        // Dictionary.Add throws ArgumentException if the same concrete type is
                        // exported twice. With no exports, an empty dictionary is returned.
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        // Stops after the first XmlRoot found, so each type contributes a single
                        // entry.
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Returns the generator data type whose XmlRoot element name equals unType. The comparison
        /// is the ordinal, case-sensitive string equality, so "gx" does not match "Gx". If several
        /// exports share the name, the first one enumerated wins. When none matches,
        /// NotAKnownExtension is raised.
        /// </summary>
        public Type ObtientTypeDataGenerateurInstantane(string unType)
        {
            // Announces which element name is being resolved before the search.
            Status.Declenche_Status("Chargement de l'objet donnée de : "+ unType);
            foreach (Lazy<IData_Generateur_Instantane_Extension, IData_Generateur_Instantane_Extension_Metadata> unGenerateurData in generateursInstantanesDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    // The type test comes first, so the cast is only evaluated for XmlRoot
                    // attributes. Unlike the listing loop there is no break: any later attribute
                    // is also checked, but only an XmlRoot can match.
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            // Reached only after every export and attribute has been checked without a match.
            throw new NotAKnownExtension(unType);
        }

        /// <summary>
        /// Same listing as the generator version, applied to the tank source exports. It has the
        /// same duplicate-type and missing-attribute behavior.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataSourceBallon()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Source_Ballon_Base_Extension, IData_Source_Ballon_Base_Extension_Metadata> unGenerateurData in sourcesBallonDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a tank source data type by exact XmlRoot name, throwing NotAKnownExtension when
        /// nothing matches.
        /// </summary>
        public Type ObtientTypeDataSourceBallon(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Source_Ballon_Base_Extension, IData_Source_Ballon_Base_Extension_Metadata> unGenerateurData in sourcesBallonDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }


        /// <summary>
        /// Lists the supplementary tank source exports with their XmlRoot names. The filtering and
        /// duplicate rules are the same as the other listings.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataSourceBallonAppoint()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Source_Ballon_Appoint_Extension, IData_Source_Ballon_Appoint_Extension_Metadata> unGenerateurData in sourcesBallonAppointDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Exact, case-sensitive XmlRoot lookup over the supplementary tank source exports. It
        /// reports a status first and throws when nothing matches.
        /// </summary>
        public Type ObtientTypeDataSourceBallonAppoint(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Source_Ballon_Appoint_Extension, IData_Source_Ballon_Appoint_Extension_Metadata> unGenerateurData in sourcesBallonAppointDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }

        /// <summary>
        /// Builds the type-to-name map for the upstream source exports. Types with no XmlRoot
        /// attribute of their own are left out.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataSourceAmont()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Source_Amont_Extension, IData_Source_Amont_Extension_Metadata> unGenerateurData in source_amontDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Returns the upstream source type for the given element name, or throws
        /// NotAKnownExtension.
        /// </summary>
        public Type ObtientTypeDataSourceAmont(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Source_Amont_Extension, IData_Source_Amont_Extension_Metadata> unGenerateurData in source_amontDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }



        /// <summary>
        /// Lists the mechanical ventilation exports keyed by concrete type. A type exported twice
        /// makes Add throw.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataVentilationMecanique()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_Extension_Metadata> unGenerateurData in ventilation_mecaniqueDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Looks up a mechanical ventilation data type by its XmlRoot element name. The first match
        /// in enumeration order is returned.
        /// </summary>
        public Type ObtientTypeDataVentilationMecanique(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Ventilation_Mecanique_Extension, IData_Ventilation_Mecanique_Extension_Metadata> unGenerateurData in ventilation_mecaniqueDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }

        /// <summary>
        /// Type-to-name map for the inter-group hot water distribution exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataDistributionIntergroupeECS()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Distribution_Intergroupe_ECS_Extension, IData_Distribution_Intergroupe_ECS_Extension_Metadata> unGenerateurData in distribution_intergroupe_EcsDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves an inter-group hot water distribution type by exact element name, throwing when
        /// absent.
        /// </summary>
        public Type ObtientTypeDataDistributionIntergroupeECS(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Distribution_Intergroupe_ECS_Extension, IData_Distribution_Intergroupe_ECS_Extension_Metadata> unGenerateurData in distribution_intergroupe_EcsDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }
        /// <summary>
        /// Lists the buffer space exports with their XmlRoot names, like the other listings.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataEspaceTampon()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Espace_Tampon_Extension, IData_Espace_Tampon_Extension_Metadata> unGenerateurData in espaces_tamponDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Unlike most lookups here, this one reports no status message before searching. It still
        /// throws NotAKnownExtension when no name matches.
        /// </summary>
        public Type ObtientTypeDataEspaceTampon(string unType)
        {
            foreach (Lazy<IData_Espace_Tampon_Extension, IData_Espace_Tampon_Extension_Metadata> unGenerateurData in espaces_tamponDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }



        /// <summary>
        /// Type-to-name map for the inter-group heating distribution exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataDistributionIntergroupeChaud()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Distribution_Intergroupe_Chaud_Extension, IData_Distribution_Intergroupe_Chaud_Extension_Metadata> unGenerateurData in distribution_intergroupe_ChaudDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves an inter-group heating distribution type by exact element name, throwing when
        /// absent.
        /// </summary>
        public Type ObtientTypeDataDistributionIntergroupeChaud(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Distribution_Intergroupe_Chaud_Extension, IData_Distribution_Intergroupe_Chaud_Extension_Metadata> unGenerateurData in distribution_intergroupe_ChaudDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }

        /// <summary>
        /// Type-to-name map for the mixed inter-group distribution exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataDistributionIntergroupeMixte()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Distribution_Intergroupe_Mixte_Extension, IData_Distribution_Intergroupe_Mixte_Extension_Metadata> unGenerateurData in distribution_intergroupe_MixteDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a mixed inter-group distribution type by exact element name, throwing when
        /// absent.
        /// </summary>
        public Type ObtientTypeDataDistributionIntergroupeMixte(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Distribution_Intergroupe_Mixte_Extension, IData_Distribution_Intergroupe_Mixte_Extension_Metadata> unGenerateurData in distribution_intergroupe_MixteDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }



        /// <summary>
        /// Lists the production-and-storage exports keyed by concrete type, with the same duplicate
        /// and missing-attribute rules.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataProductionStockage()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Production_Stockage_Extension, IData_Production_Stockage_Extension_Metadata> unGenerateurData in productionsStockageDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a production-and-storage data type by exact XmlRoot name. The first enumerated
        /// match wins, and a miss raises NotAKnownExtension.
        /// </summary>
        public Type ObtientTypeDataProductionStockage(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Production_Stockage_Extension, IData_Production_Stockage_Extension_Metadata> unGenerateurData in productionsStockageDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }



        /// <summary>
        /// Type-to-name map for the tank thermostat regulation exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataGestionRegulationThermostat()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Gestion_Regulation_Thermostat_Ballon_Extension, IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata> unGenerateurData in gestionRegulationThermostatBallonDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Nouveautés Chauffe-eau thermodynamique
        /// </summary>
        public Type ObtientTypeDataGestionRegulationThermostat(string unType)
        {
            // Same resolution as the other lookups, applied to the thermostat regulation exports.
            // A miss throws.
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Gestion_Regulation_Thermostat_Ballon_Extension, IData_Gestion_Regulation_Thermostat_Ballon_Extension_Metadata> unGenerateurData in gestionRegulationThermostatBallonDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }


        /// <summary>
        /// Type-to-name map for the solar loop exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataBoucleSolaireProdCAD()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire_ProdCAD_Extension_Metadata> unGenerateurData in bouclesSolairesProdCadDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a solar loop data type by exact element name, throwing when absent.
        /// </summary>
        public Type ObtientTypeDataBoucleSolaireProdCAD(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Boucle_Solaire_ProdCAD_Extension, IData_Boucle_Solaire_ProdCAD_Extension_Metadata> unGenerateurData in bouclesSolairesProdCadDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }


        /// <summary>
        /// Lists the auto protection exports with their XmlRoot names.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataGestionAutoPM()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Gestion_Auto_Protection_Mobile_Extension, IData_Gestion_Auto_Protection_Mobile_Extension_Metadata> unGenerateurData in GestionAutoPMDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Unlike the other lookups, this one reports no status and signals a miss by returning
        /// null, not by throwing. Callers must test the result before using it as a Type.
        /// </summary>
        public Type ObtientTypeDataGestionAutoPM(string unType)
        {
            foreach (Lazy<IData_Gestion_Auto_Protection_Mobile_Extension, IData_Gestion_Auto_Protection_Mobile_Extension_Metadata> unGenerateurData in GestionAutoPMDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            // Null is the only not-found signal for this category. No exception is raised.
            return null;
        }


        /// <summary>
        /// Type-to-name map for the decentralised tank exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataBallonDecentralise()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Ballon_Decentralise_Extension, IData_Ballon_Decentralise_Extension_Metadata> unGenerateurData in ballonsDecentralisesDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a decentralised tank data type by exact element name, throwing when absent.
        /// </summary>
        public Type ObtientTypeDataBallonDecentralise(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Ballon_Decentralise_Extension, IData_Ballon_Decentralise_Extension_Metadata> unGenerateurData in ballonsDecentralisesDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }


        /// <summary>
        /// Type-to-name map for the direct cooling distribution exports.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataDistributionRafraichissementDirect()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Distribution_Rafraichissement_Direct_Extension, IData_Distribution_Rafraichissement_Direct_Extension_Metadata> unGenerateurData in Distribution_Rafraichissement_DirectDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a direct cooling distribution type by exact element name, throwing when absent.
        /// </summary>
        public Type ObtientTypeDataDistributionRafraichissementDirect(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Distribution_Rafraichissement_Direct_Extension, IData_Distribution_Rafraichissement_Direct_Extension_Metadata> unGenerateurData in Distribution_Rafraichissement_DirectDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            throw new NotAKnownExtension(unType);
        }


        /// <summary>
        /// Type-to-name map for the direct cooling emission exports, the last category imported.
        /// </summary>
        public Dictionary<Type, string> ObtientTypesDataEmissionRafraichissementDirect()
        {
            Dictionary<Type, string> unRetour = new Dictionary<Type, string>();
            foreach (Lazy<IData_Emission_Rafraichissement_Direct_Extension, IData_Emission_Rafraichissement_Direct_Extension_Metadata> unGenerateurData in Emission_Rafraichissement_DirectDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if (version is System.Xml.Serialization.XmlRootAttribute)
                    {
                        unRetour.Add(unGenerateurData.Value.GetType(), (version as System.Xml.Serialization.XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return unRetour;
        }
        /// <summary>
        /// Resolves a direct cooling emission type by exact element name. It reports a status
        /// first, as most lookups do.
        /// </summary>
        public Type ObtientTypeDataEmissionRafraichissementDirect(string unType)
        {
            Status.Declenche_Status("Chargement de l'objet donnée de : " + unType);
            foreach (Lazy<IData_Emission_Rafraichissement_Direct_Extension, IData_Emission_Rafraichissement_Direct_Extension_Metadata> unGenerateurData in Emission_Rafraichissement_DirectDataExtensions)
            {
                foreach (var version in unGenerateurData.Value.GetType().GetCustomAttributes(false))
                {
                    if ((version is XmlRootAttribute) && (version as XmlRootAttribute).ElementName == unType)
                        return unGenerateurData.Value.GetType();
                }
            }
            // Raised after all emission exports are checked without a match. This follows the
            // throwing convention shared by every lookup except GestionAutoPM.
            throw new NotAKnownExtension(unType);
        }
    }
}
