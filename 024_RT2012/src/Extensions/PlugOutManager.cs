/*
 * Discovers plug-in types through MEF and maps them to and from the ElementName of their XmlRoot
 * attribute. A single shared instance is created on first access to InstancePartagee. It builds a
 * catalog from its own assembly, RT2012.dll beside it and, if set, the Path_Extension_Web
 * directory, then fills the four ImportMany collections. Each of the four plug-in families has a
 * pair of methods: one lists every exported type with its XML root name, the other finds the type
 * for a given name.
 */
using System;
using RT2012.Extensions.PlugOut;
using System.Collections.Generic;
using System.Reflection;

using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Xml.Serialization;

namespace RT2012.Extensions.PlugOut
{
    public class PlugOutManager
    {
        /// <summary>
        /// Built once in the constructor from the aggregate catalog and used only there to compose
        /// this object's imports.
        /// </summary>
        private CompositionContainer _container;

        /// <summary>
        /// Filled by ComposeParts in the constructor with every export of IRT_Data_Masque found in
        /// the catalogs; Lazy defers creating each export until its Value is read.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Masque, IRT_Data_Masque_Metadata>> masquesDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Paroi_Opaque_Ext, IRT_Data_Paroi_Opaque_Ext_Metadata>> paroisOpquesExtDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Source_Ballon_Base, IRT_Data_Source_Ballon_Base_Metadata>> sourcesBallonBaseDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Appoint_Metadata>> sourcesBallonAppointDataPlugOuts;

        // objet privé unique
        private static PlugOutManager _instance = null;

        // Chemin Répertoire du plugOut
        public static string Path_Extension_Web;

        /// <summary>
        /// Initialise le manager en récupérant les plugOut dans le répertoire d'exécution
        /// </summary>
        private PlugOutManager()
        {
            //construction de l'ensemble du catalogue à partir de cette assembly
            var catalog = new AggregateCatalog();
            // The file pattern "RT2012.dll" on the directory catalog below limits that scan to the
            // one file of that name in the assembly's folder.
            catalog.Catalogs.Add(new AssemblyCatalog(this.GetType().Assembly));
            //fournit aussi chercher dans le répertoire de l'application
            catalog.Catalogs.Add(new DirectoryCatalog(
                System.IO.Directory.GetParent(this.GetType().Assembly.Location).FullName
                , "RT2012.dll"));
            //Recherche des extensions du catalogue d'extension de l'application
            if (!string.IsNullOrEmpty(Path_Extension_Web))
            {
                // Path_Extension_Web is read only here, so it must be set before the first access
                // to InstancePartagee; later changes do not reach the shared instance. With no
                // search pattern, DirectoryCatalog scans every *.dll in that directory.
                catalog.Catalogs.Add(new DirectoryCatalog(Path_Extension_Web));
            }

            //récupération des composants trouvés
            _container = new CompositionContainer(catalog);

            //Fill the imports of this object 
            try
            {
                // Composition errors are written to the console and not rethrown, so construction
                // still completes and the instance is still stored.
                this._container.ComposeParts(this);
            }
            catch (CompositionException compositionException)
            {
                Console.WriteLine(compositionException.ToString());
            }
            catch (Exception exp)
            {
                Console.WriteLine(exp.ToString());
            }
        }

        /// <summary>
        /// The first read constructs the manager, and every later read returns that same object, so
        /// the catalog and imports are built once.
        /// </summary>
        public static PlugOutManager InstancePartagee
        {
            get
            {
                if (_instance == null)
                    _instance = new PlugOutManager();
                return _instance;
            }
        }

        /// <summary>
        /// Reading Data.Value creates each export's instance just to get its runtime type. Types
        /// with no XmlRoot attribute declared directly on them are left out, because
        /// GetCustomAttributes(false) skips inherited ones. Two exports of the same type make
        /// Dictionary.Add throw ArgumentException.
        /// </summary>
        public Dictionary<Type, String> ObtientTypesDataMasque()
        {
            Dictionary<Type, String> leDictionaireDesTypes = new Dictionary<Type, string>();
            foreach (Lazy<IRT_Data_Masque, IRT_Data_Masque_Metadata> Data in masquesDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute)
                    {
                        leDictionaireDesTypes.Add(Data.Value.GetType(), (att as XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return leDictionaireDesTypes;
        }

        /// <summary>
        /// Returns the first export whose XmlRoot ElementName equals unType under ordinal,
        /// case-sensitive comparison, and throws NotAKnownPlugOut when none match.
        /// </summary>
        public Type ObtientTypeDataMasque(String unType)
        {
            foreach (Lazy<IRT_Data_Masque, IRT_Data_Masque_Metadata> Data in masquesDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute && (att as XmlRootAttribute).ElementName == unType)
                        return Data.Value.GetType();
                }
            }
            throw new NotAKnownPlugOut(unType);
        }

        public Dictionary<Type, String> ObtientTypesDataParoiOpaqueExt()
        {
            Dictionary<Type, String> leDictionaireDesTypes = new Dictionary<Type, string>();
            foreach (Lazy<IRT_Data_Paroi_Opaque_Ext, IRT_Data_Paroi_Opaque_Ext_Metadata> Data in paroisOpquesExtDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute)
                    {
                        leDictionaireDesTypes.Add(Data.Value.GetType(), (att as XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return leDictionaireDesTypes;
        }

        /// <summary>
        /// Same lookup over paroisOpquesExtDataPlugOuts; an unknown name throws NotAKnownPlugOut.
        /// </summary>
        public Type ObtientTypeDataParoiOpaqueExt(String unType)
        {
            foreach (Lazy<IRT_Data_Paroi_Opaque_Ext, IRT_Data_Paroi_Opaque_Ext_Metadata> Data in paroisOpquesExtDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute && (att as XmlRootAttribute).ElementName == unType)
                        return Data.Value.GetType();
                }
            }
            throw new NotAKnownPlugOut(unType);
        }

        public Dictionary<Type, String> ObtientTypesDataSourceBallonBase()
        {
            Dictionary<Type, String> leDictionaireDesTypes = new Dictionary<Type, string>();
            foreach (Lazy<IRT_Data_Source_Ballon_Base, IRT_Data_Source_Ballon_Base_Metadata> Data in sourcesBallonBaseDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute)
                    {
                        leDictionaireDesTypes.Add(Data.Value.GetType(), (att as XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return leDictionaireDesTypes;
        }

        /// <summary>
        /// Unlike the two lookups above, an unknown name returns null instead of throwing, so
        /// callers must test the result.
        /// </summary>
        public Type ObtientTypeDataSourceBallonBase(String unType)
        {
            foreach (Lazy<IRT_Data_Source_Ballon_Base, IRT_Data_Source_Ballon_Base_Metadata> Data in sourcesBallonBaseDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute && (att as XmlRootAttribute).ElementName == unType)
                        return Data.Value.GetType();
                }
            }
            return null;
        }

        /// <summary>
        /// Builds the same Type-to-ElementName map as ObtientTypesDataMasque, over
        /// sourcesBallonAppointDataPlugOuts.
        /// </summary>
        public Dictionary<Type, String> ObtientTypesDataSourceBallonAppoint()
        {
            Dictionary<Type, String> leDictionaireDesTypes = new Dictionary<Type, string>();
            foreach (Lazy<IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Appoint_Metadata> Data in sourcesBallonAppointDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute)
                    {
                        leDictionaireDesTypes.Add(Data.Value.GetType(), (att as XmlRootAttribute).ElementName);
                        break;
                    }
                }
            }
            return leDictionaireDesTypes;
        }

        /// <summary>
        /// Also returns null when no export's ElementName matches unType.
        /// </summary>
        public Type ObtientTypeDataSourceBallonAppoint(String unType)
        {
            foreach (Lazy<IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Appoint_Metadata> Data in sourcesBallonAppointDataPlugOuts)
            {
                foreach (object att in Data.Value.GetType().GetCustomAttributes(false))
                {
                    if (att is XmlRootAttribute && (att as XmlRootAttribute).ElementName == unType)
                        return Data.Value.GetType();
                }
            }
            return null;
        }
    }
}
