using System;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using System.Xml.Serialization;
using RT2012.Extensions;

namespace RT2012.Extensions.Tests
{
    /// <summary>
    /// Test side of the RT2012 engine's plug-in handling (the engine, 068, does not build yet), shared
    /// by the plug-in test projects: a project element is read through 024's own ExtensionsManager
    /// (Pool_ExtensionsManager, Extensions folder beside RunRT2012.exe), an engine is created the way
    /// the engine's manager does it (the MEF export whose DataType names the data's type, then a fresh
    /// instance of that class), and its calendar and climate inputs are bound by the name of the 024
    /// member its attribute names.
    /// </summary>
    internal static class HoteExtensions
    {
        /// <summary>The Extensions folder the plug-ins build into (024_RT2012/src/Plugin.targets).</summary>
        internal static string ExtensionsFolder()
        {
            string configuration = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)).Name;
            DirectoryInfo root = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(root.FullName, "084_RunRT2012"))) root = root.Parent;
            return Path.Combine(root.FullName, "084_RunRT2012", "src", "bin", configuration, "Extensions");
        }

        /// <summary>
        /// Reads one project element: its name gives the data type through the ExtensionsManager
        /// lookup of its category (e.g. "ObtientTypeDataSourceAmont"), as the engine's collections do.
        /// </summary>
        internal static object LitDonnee(string obtientType, string xml)
        {
            ExtensionSetup.Path_Extension = ExtensionsFolder();
            Type pool = typeof(ExtensionSetup).Assembly.GetType("RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager");
            object manager = pool.GetProperty("ExtensionsManager", BindingFlags.Public | BindingFlags.Static).GetValue(null, null);
            using (XmlReader reader = XmlReader.Create(new StringReader(xml)))
            {
                reader.MoveToContent();
                Type type;
                try
                {
                    type = (Type)manager.GetType().GetMethod(obtientType).Invoke(manager, new object[] { reader.Name });
                }
                catch (TargetInvocationException e)
                {
                    throw e.InnerException;
                }
                return new XmlSerializer(type).Deserialize(reader);
            }
        }

        /// <summary>Creates the engine exported under TContrat for this data, as the engine's manager does.</summary>
        internal static TContrat CreeMoteur<TContrat>(object data)
        {
            using (DirectoryCatalog catalog = new DirectoryCatalog(ExtensionsFolder()))
            using (CompositionContainer container = new CompositionContainer(catalog))
            {
                TContrat valeur = container.GetExports<TContrat, IDictionary<string, object>>()
                    .Where(e => e.Metadata.ContainsKey("DataType") && (string)e.Metadata["DataType"] == data.GetType().ToString())
                    .Select(e => e.Value).First();
                return (TContrat)Activator.CreateInstance(valeur.GetType());
            }
        }

        /// <summary>
        /// Gives each [RT_SortieCalendrier]/[RT_SortieClimat] property of the engine the input of the
        /// same name of this clock or climate (the engine binds them by Sortie.ToString()).
        /// </summary>
        internal static void AjouteEntrees(object moteur, Horloge horloge)
        {
            foreach (PropertyInfo propriete in moteur.GetType().GetProperties())
            {
                foreach (Attribute attribut in Attribute.GetCustomAttributes(propriete))
                {
                    if (attribut is RT_SortieCalendrier)
                        propriete.SetValue(moteur, typeof(Horloge).GetProperty(((RT_SortieCalendrier)attribut).Sortie.ToString()).GetValue(horloge, null), null);
                    else if (attribut is RT_SortieClimat)
                        propriete.SetValue(moteur, typeof(Horloge).GetProperty(((RT_SortieClimat)attribut).Sortie.ToString()).GetValue(horloge, null), null);
                }
            }
        }
    }

    /// <summary>One engine output value that the test sets hour by hour.</summary>
    internal class Sortie<T> : ISortieMoteur<T>
    {
        public T Valeur { get; set; }
    }

    /// <summary>Calendar and climate inputs of the plug-ins, named after the 024 members.</summary>
    internal class Horloge
    {
        public ISortieMoteur<int> T_Simul { get; } = new Sortie<int>();
        public ISortieMoteur<int> Heure_Legal { get; } = new Sortie<int>();
        public ISortieMoteur<RT_Mois> IMOIS { get; } = new Sortie<RT_Mois>();
        public ISortieMoteur<int> Jour_Mois { get; } = new Sortie<int>();
        public ISortieMoteur<int> Jour_annee { get; } = new Sortie<int>();
        public ISortieMoteur<RT_Jour> Jsem { get; } = new Sortie<RT_Jour>();
        public ISortieMoteur<double> Theta_ext { get; } = new Sortie<double>();
        public ISortieMoteur<double> Temp_Ciel { get; } = new Sortie<double>();
        public ISortieMoteur<double> Vent { get; } = new Sortie<double>();
        public ISortieMoteur<double> Wesite { get; } = new Sortie<double>();
        public ISortieMoteur<double> Teau { get; } = new Sortie<double>();
        public ISortieMoteur<double> Hs { get; } = new Sortie<double>();
        public ISortieMoteur<double> Rho_ext { get; } = new Sortie<double>();

        /// <summary>Moves the clock to hour t, as the engine's cadenceur does before OnNewHour.</summary>
        public void Heure(int t)
        {
            ((Sortie<int>)T_Simul).Valeur = t;
            ((Sortie<int>)Heure_Legal).Valeur = t % 24;
        }
    }
}
