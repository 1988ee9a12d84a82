using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.ComponentModel.Composition.Hosting;
using System.ComponentModel.Composition;

using RE2020.Extensions.PlugOut;
using System.Xml.Serialization;
using System.IO;
using System.Reflection;


namespace RE2020.Extensions
{
    /// <summary>
    /// Classe qui perment de charger les PlugOut et de les interroger
    /// </summary>
    /// <remarks>
    /// Attention c'est un <see href="http://en.wikipedia.org/wiki/Singleton_pattern">Singleton</see>
    /// </remarks>
    public class PlugOutManager
    {
        #region Singleton
        /// <summary>
        /// Stays null until InstancePartagee is first read.
        /// </summary>
        private static PlugOutManager _instance;
        #endregion

        #region Composition
        /// <summary>
        /// Held so the Lazy imports can still create their plug-ins when Value is first read.
        /// </summary>
        private CompositionContainer _container;

        /// <summary>
        /// Each entry stays unconstructed until its Value is read.
        /// </summary>
        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Masque, IRT_Data_Masque_Metadata>> masquesDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Paroi_Opaque_Ext, IRT_Data_Paroi_Opaque_Ext_Metadata>> paroisOpquesExtDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Source_Ballon_Base, IRT_Data_Source_Ballon_Base_Metadata>> sourcesBallonBaseDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Appoint_Metadata>> sourcesBallonAppointDataPlugOuts;

        [ImportMany]
        private IEnumerable<Lazy<IRT_Data_PostTraitement, IRT_Data_PostTraitement_Metadata>> sourcesPostTraitementDataPlugOuts;
        #endregion

        #region Chemin Plug Out Web

        /// <summary>chemin des Plug Out Web</summary>
        public static string Path_Extension_Web;
        #endregion



        #region Constructeurs
        private PlugOutManager()
        {
            // An aggregate catalog that combines multiple catalogs
            // Adds all the parts found in the same assembly as the Program class
            var _catalog = new AggregateCatalog();

            _catalog.Catalogs.Add(new AssemblyCatalog(this.GetType().Assembly));
            // Scans the folder holding this assembly, but only files named RE2020.dll.
            _catalog.Catalogs.Add(new DirectoryCatalog(Directory.GetParent(this.GetType().Assembly.Location).FullName, "RE2020.dll"));

            // C'est ici que l'on peut déclarer le répertoire qui contient nos Plug Outs pour pouvoir les enregistrer automatiquement
            if (!String.IsNullOrEmpty(Path_Extension_Web))
            {
                // Optional extra plug-in folder; null or empty means only the two catalogs above
                // are searched.
                _catalog.Catalogs.Add(new DirectoryCatalog(Path_Extension_Web));
            }

            // Create the CompositionContainer with the parts in the catalog
            _container = new CompositionContainer(_catalog);

            // Fill the imports of this object
            try
            {
                // Fills the five ImportMany fields with every export of the matching interface
                // found in the catalogs.
                _container.ComposeParts(this);
            }
            catch (CompositionException compositionException)
            {
                // Composition failures are only written to the console. The constructor still
                // completes, and InstancePartagee stores and reuses this instance.
                Console.WriteLine(compositionException.ToString());
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.ToString());
            }
        }
        #endregion

        #region Implémentation des méthodes du Singleton
        /// <summary>
        /// Permet d'obtenir l'instance partagée de notre Managager
        /// </summary>
        public static PlugOutManager InstancePartagee
        {
            get
            {
                // The instance is built on the first read only. The constructor reads
                // Path_Extension_Web at that moment, so it must be set before the first access;
                // later changes to it are ignored by the stored instance.
                if (_instance == null)
                    _instance = new PlugOutManager();

                return _instance;
            }
        }
        #endregion

        #region Méthodes pour obtenir les Types définit dans les PlugOuts

        /// <summary>
        /// Renvoie la liste des types des PlugsOuts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Masque ».
        /// </summary>
        /// <returns>une <see cref="Dictionary"/> des <see cref="Type"/> définis dans les PlugPouts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Masque », le nom XML qui leurs est associé</returns>
        /// <remarks> On parse toutes les classes sérialisables pour trouver le nom XML</remarks>

        public Dictionary<Type, string> ObtientTypesDataMasque()
        {
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Masque, IRT_Data_Masque_Metadata> unType in this.masquesDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in unType.Value.GetType().GetCustomAttributes(false))
                {
                    // Reading Value creates the plug-in instance on first use, and the Lazy keeps
                    // it for later calls. Listing the types therefore constructs every plug-in of
                    // this kind, and a plug-in constructor that throws stops the whole listing.
                    // GetCustomAttributes(false) only sees attributes declared on the plug-in
                    // class itself, not on its base classes.
                    if (objet is XmlRootAttribute)
                    {
                        // on ajoute le type dans lequel on a parsé la classe pour trouver l'attribut XmlRootAttribute
                        // (facile ça prend les types qui ne sont pas des arguments génériques)
                        types.Add(unType.Value.GetType(), (objet as XmlRootAttribute).ElementName);

                        break; // Au cas où plusieurs attribut Xml sont présent (ne devrait pas arriver car toutes les classes sont sérialisable en XML)
                    }
                }
            }

            return types;
        }
        /// <summary>Permet d'obtenir le type d'une IRT_Data_Masque en fonction du nom de son élément XML</summary>
        /// <param name="unType">le nom de l'élément XML du type dont on veut le type correspondant</param>
        /// <returns>Le type du plugIn qui correspond à ce nom d'élément XML</returns>
        /// <remarks>Attention peut déclenche une exception NotAKnownPlugOut si le type cherché dans les plugout n'est pas connu.</remarks>
        public Type ObtientTypeDataMasque(string unType)
        {
            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Masque, IRT_Data_Masque_Metadata> tRelle in this.masquesDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in tRelle.Value.GetType().GetCustomAttributes(false))
                {
                    // The first plug-in in import order whose XmlRoot element name equals unType
                    // wins. The string comparison is ordinal and case-sensitive.
                    if (objet is XmlRootAttribute && (objet as XmlRootAttribute).ElementName == unType)
                    {
                        return tRelle.Value.GetType();
                    }
                }
            }

            // Unlike the Ballon and PostTraitement lookups, an unknown name throws here instead of
            // returning null.
            throw new NotAKnownPlugOut(unType); // Si on n'a pas de type cela correspond a aucun plugout connu
        }


        /// <summary>
        /// Renvoie la liste des types des PlugsOuts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Paroi_Opaque_Ext».
        /// </summary>
        /// <returns>une <see cref="Dictionary"/> des <see cref="Type"/> définis dans les PlugPouts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Paroi_Opaque_Ext», le nom XML qui leurs est associé</returns>
        /// <remarks> On parse toutes les classes sérialisables pour trouver le nom XML</remarks>

        public Dictionary<Type, string> ObtientTypesDataParoiOpaqueExt()
        {
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Paroi_Opaque_Ext, IRT_Data_Paroi_Opaque_Ext_Metadata> unType in this.paroisOpquesExtDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in unType.Value.GetType().GetCustomAttributes(false))
                {
                    // Same rules as ObtientTypesDataMasque: reading Value constructs the plug-in,
                    // classes without XmlRootAttribute are left out, and a Type seen twice makes
                    // Add throw ArgumentException.
                    if (objet is XmlRootAttribute)
                    {
                        // on ajoute le type dans lequel on a parsé la classe pour trouver l'attribut XmlRootAttribute
                        // (facile ça prend les types qui ne sont pas des arguments génériques)
                        types.Add(unType.Value.GetType(), (objet as XmlRootAttribute).ElementName);

                        break; // Au cas où plusieurs attribut Xml sont présent (ne devrait pas arriver car toutes les classes sont sérialisable en XML)
                    }
                }
            }

            return types;
        }
        /// <summary>Permet d'obtenir le type d'une IRT_Data_Paroi_Opaque_Ext en fonction du nom de son élément XML</summary>
        /// <param name="unType">le nom de l'élément XML du type dont on veut le type correspondant</param>
        /// <returns>Le type du plugIn qui correspond à ce nom d'élément XML</returns>
        /// <remarks>Attention peut déclenche une exception NotAKnownPlugOut si le type cherché dans les plugout n'est pas connu.</remarks>
        public Type ObtientTypeDataParoiOpaqueExt(string unType)
        {
            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Paroi_Opaque_Ext, IRT_Data_Paroi_Opaque_Ext_Metadata> tRelle in this.paroisOpquesExtDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in tRelle.Value.GetType().GetCustomAttributes(false))
                {
                    // Same matching rule as ObtientTypeDataMasque: the first match in import order
                    // wins, compared ordinally and case-sensitively.
                    if (objet is XmlRootAttribute && (objet as XmlRootAttribute).ElementName == unType)
                    {
                        return tRelle.Value.GetType();
                    }
                }
            }

            // An unknown name throws, as in ObtientTypeDataMasque.
            throw new NotAKnownPlugOut(unType); // Si on n'a pas de type cela correspond a aucun plugout connu
        }


        /// <summary>
        /// Renvoie la liste des types des PlugsOuts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Source_Ballon_Base».
        /// </summary>
        /// <returns>une <see cref="Dictionary"/> des <see cref="Type"/> définis dans les PlugPouts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Source_Ballon_Base», le nom XML qui leurs est associé</returns>
        /// <remarks> On parse toutes les classes sérialisables pour trouver le nom XML</remarks>

        public Dictionary<Type, string> ObtientTypesDataSourceBallonBase()
        {
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Source_Ballon_Base, IRT_Data_Source_Ballon_Base_Metadata> unType in this.sourcesBallonBaseDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in unType.Value.GetType().GetCustomAttributes(false))
                {
                    // Same rules as ObtientTypesDataMasque: reading Value constructs the plug-in,
                    // and a Type seen twice makes Add throw ArgumentException.
                    if (objet is XmlRootAttribute)
                    {
                        // on ajoute le type dans lequel on a parsé la classe pour trouver l'attribut XmlRootAttribute
                        // (facile ça prend les types qui ne sont pas des arguments génériques)
                        types.Add(unType.Value.GetType(), (objet as XmlRootAttribute).ElementName);

                        break; // Au cas où plusieurs attribut Xml sont présent (ne devrait pas arriver car toutes les classes sont sérialisable en XML)
                    }
                }
            }

            return types;
        }
        /// <summary>Permet d'obtenir le type d'une IRT_Data_Source_Ballon_Base en fonction du nom de son élément XML</summary>
        /// <param name="unType">le nom de l'élément XML du type dont on veut le type correspondant</param>
        /// <returns>Le type du plugIn qui correspond à ce nom d'élément XML, null si pas trouvé</returns>
        public Type ObtientTypeDataSourceBallonBase(string unType)
        {
            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Source_Ballon_Base, IRT_Data_Source_Ballon_Base_Metadata> tRelle in this.sourcesBallonBaseDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in tRelle.Value.GetType().GetCustomAttributes(false))
                {
                    // The first match in import order wins, compared ordinally and
                    // case-sensitively.
                    if (objet is XmlRootAttribute && (objet as XmlRootAttribute).ElementName == unType)
                    {
                        return tRelle.Value.GetType();
                    }
                }
            }

            // An unknown name gives null here, not NotAKnownPlugOut, so callers must test the
            // result.
            return null; // Si on n'a pas de type cela correspond a aucun plugout connu
        }


        /// <summary>
        /// Renvoie la liste des types des PlugsOuts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Source_Ballon_Appoint».
        /// </summary>
        /// <returns>une <see cref="Dictionary"/> des <see cref="Type"/> définis dans les PlugPouts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_Source_Ballon_Appoint», le nom XML qui leurs est associé</returns>
        /// <remarks> On parse toutes les classes sérialisables pour trouver le nom XML</remarks>

        public Dictionary<Type, string> ObtientTypesDataSourceBallonAppoint()
        {
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Appoint_Metadata> unType in this.sourcesBallonAppointDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in unType.Value.GetType().GetCustomAttributes(false))
                {
                    // Same rules as ObtientTypesDataMasque: reading Value constructs the plug-in,
                    // and a Type seen twice makes Add throw ArgumentException.
                    if (objet is XmlRootAttribute)
                    {
                        // on ajoute le type dans lequel on a parsé la classe pour trouver l'attribut XmlRootAttribute
                        // (facile ça prend les types qui ne sont pas des arguments génériques)
                        types.Add(unType.Value.GetType(), (objet as XmlRootAttribute).ElementName);

                        break; // Au cas où plusieurs attribut Xml sont présent (ne devrait pas arriver car toutes les classes sont sérialisable en XML)
                    }
                }
            }

            return types;
        }
        /// <summary>Permet d'obtenir le type d'une IRT_Data_Source_Ballon_Appoint en fonction du nom de son élément XML</summary>
        /// <param name="unType">le nom de l'élément XML du type dont on veut le type correspondant</param>
        /// <returns>Le type du plugIn qui correspond à ce nom d'élément XML, null si pas trouvé</returns>
        public Type ObtientTypeDataSourceBallonAppoint(string unType)
        {
            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_Source_Ballon_Appoint, IRT_Data_Source_Ballon_Appoint_Metadata> tRelle in this.sourcesBallonAppointDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in tRelle.Value.GetType().GetCustomAttributes(false))
                {
                    // The first match in import order wins, compared ordinally and
                    // case-sensitively.
                    if (objet is XmlRootAttribute && (objet as XmlRootAttribute).ElementName == unType)
                    {
                        return tRelle.Value.GetType();
                    }
                }
            }

            // An unknown name gives null, not an exception.
            return null; // Si on n'a pas de type cela correspond a aucun plugout connu
        }

        /// <summary>
        /// Renvoie la liste des types des PlugsOuts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_PostTraitement».
        /// </summary>
        /// <returns>une <see cref="Dictionary"/> des <see cref="Type"/> définis dans les PlugPouts correspondant au type de données des PlugsOuts généraux de type «IRT_Data_PostTraitement», le nom XML qui leurs est associé</returns>
        /// <remarks> On parse toutes les classes sérialisables pour trouver le nom XML</remarks>

        public Dictionary<Type, string> ObtientTypesDataPostTraitement()
        {
            Dictionary<Type, string> types = new Dictionary<Type, string>();

            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_PostTraitement, IRT_Data_PostTraitement_Metadata> unType in this.sourcesPostTraitementDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in unType.Value.GetType().GetCustomAttributes(false))
                {
                    // Same rules as ObtientTypesDataMasque: reading Value constructs the plug-in,
                    // and a Type seen twice makes Add throw ArgumentException.
                    if (objet is XmlRootAttribute)
                    {
                        // on ajoute le type dans lequel on a parsé la classe pour trouver l'attribut XmlRootAttribute
                        // (facile ça prend les types qui ne sont pas des arguments génériques)
                        types.Add(unType.Value.GetType(), (objet as XmlRootAttribute).ElementName);

                        break; // Au cas où plusieurs attribut Xml sont présent (ne devrait pas arriver car toutes les classes sont sérialisable en XML)
                    }
                }
            }

            return types;
        }
        /// <summary>Permet d'obtenir le type d'une IRT_Data_PostTraitement en fonction du nom de son élément XML</summary>
        /// <param name="unType">le nom de l'élément XML du type dont on veut le type correspondant</param>
        /// <returns>Le type du plugIn qui correspond à ce nom d'élément XML, null si pas trouvé</returns>
        public Type ObtientTypeDataPostTraitement(string unType)
        {
            // on parcourt tous les types trouvé lors du chargement des plugins 
            foreach (Lazy<IRT_Data_PostTraitement, IRT_Data_PostTraitement_Metadata> tRelle in this.sourcesPostTraitementDataPlugOuts)
            {
                // les classes sont sérialisable donc on parse tous les attributs de la classe pour trouver celui qui nous intéresse
                foreach (Object objet in tRelle.Value.GetType().GetCustomAttributes(false))
                {
                    // The first match in import order wins, compared ordinally and
                    // case-sensitively.
                    if (objet is XmlRootAttribute && (objet as XmlRootAttribute).ElementName == unType)
                    {
                        return tRelle.Value.GetType();
                    }
                }
            }

            // An unknown name gives null, not an exception.
            return null; // Si on n'a pas de type cela correspond a aucun plugout connu
        }
        #endregion

    }

}
