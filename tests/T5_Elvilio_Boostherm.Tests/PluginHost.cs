// Test support shared by the tests of the RT2012 Titre V plug-ins (linked into each plug-in's test
// project): it plays the host's part around one plug-in built into the Extensions folder. Data is
// read through 024's own loading (the ExtensionsManager of this thread, Pool_ExtensionsManager);
// the engine is created as the engine's plug-in manager does it (the export of its contract whose
// DataType names the data class, then a new instance of that class); its calendar and climate
// inputs are bound by the 024 member its attributes name.
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition.Hosting;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

namespace RT2012.Plugins.Tests
{
    static class PluginHost
    {
        /// <summary>
        /// The Extensions folder the plug-ins build into (024_RT2012/src/Plugin.targets): beside
        /// RunRT2012.exe, in the same configuration as this test.
        /// </summary>
        public static string ExtensionsFolder()
        {
            string configuration = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)).Name;
            DirectoryInfo root = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(root.FullName, "084_RunRT2012"))) root = root.Parent;
            return Path.Combine(root.FullName, "084_RunRT2012", "src", "bin", configuration, "Extensions");
        }

        /// <summary>
        /// Runs RunRT2012.exe as its user does, from its own folder (the Extensions folder of the
        /// plug-ins beside it), on one of its example projects, <paramref name="exemple"/> relative
        /// to Exemples, and returns the output it writes; a run that writes none fails with the
        /// text of the RT2012.err it leaves in its folder.
        /// </summary>
        public static XDocument Calcule(string exemple)
        {
            string dossier = Path.GetDirectoryName(ExtensionsFolder());
            string programme = Path.Combine(dossier, "RunRT2012.exe");
            string sortie = Path.Combine(Path.GetTempPath(), "RunRT2012_" + Guid.NewGuid().ToString("N") + ".xml");
            try
            {
                string entree = Path.Combine(dossier, "Exemples", exemple);
                bool mono = Type.GetType("Mono.Runtime") != null;
                ProcessStartInfo start = new ProcessStartInfo(mono ? "mono" : programme,
                    (mono ? "\"" + programme + "\" " : "") + "\"" + entree + "\" \"" + sortie + "\"")
                { WorkingDirectory = dossier, UseShellExecute = false };
                start.EnvironmentVariables["MONO_IOMAP"] = "all";
                using (Process run = Process.Start(start))
                {
                    if (!run.WaitForExit(15 * 60 * 1000)) { run.Kill(); throw new TimeoutException("RunRT2012 " + exemple); }
                }
                string erreur = Path.Combine(dossier, "RT2012.err");
                if (!File.Exists(sortie))
                    throw new InvalidOperationException(File.Exists(erreur) ? File.ReadAllText(erreur) : "RunRT2012 wrote no output for " + exemple);
                return XDocument.Load(sortie);
            }
            finally
            {
                File.Delete(sortie);
            }
        }

        /// <summary>
        /// The heat (kWh) the generator named <paramref name="generateur"/> delivered over the year
        /// for all its services: Q_fou_3_postes of its Sortie_Generateur in the output
        /// <paramref name="sortie"/> of <see cref="Calcule"/>.
        /// </summary>
        public static double Chaleur(XDocument sortie, string generateur)
        {
            return (double)sortie.Descendants("Sortie_Generateur").Single(g => (string)g.Element("Name") == generateur).Element("Q_fou_3_postes");
        }

        /// <summary>
        /// One figure of the building's output (Sortie_Batiment_C) as written: a yearly figure
        /// <paramref name="sortieAnnuelle"/> (e.g. "O_Cef_ecs_annuel") per m² of SHON RT.
        /// </summary>
        public static double BatimentParM2(XDocument sortie, string sortieAnnuelle)
        {
            return (double)sortie.Descendants("Sortie_Batiment_C").Single().Element(sortieAnnuelle);
        }

        /// <summary>
        /// A yearly figure of the building in kWh: its <see cref="BatimentParM2"/> times the
        /// building's SHON RT (O_Shon_RT).
        /// </summary>
        public static double Batiment(XDocument sortie, string sortieAnnuelle)
        {
            return BatimentParM2(sortie, sortieAnnuelle) * BatimentParM2(sortie, "O_Shon_RT");
        }

        /// <summary>
        /// Reads one project element as the engine's collections do: its element name is looked up
        /// by the ExtensionsManager method named <paramref name="lookup"/> (e.g.
        /// "ObtientTypeDataProductionStockage"), then the element is deserialized as that type.
        /// </summary>
        public static object Read(string lookup, string xml)
        {
            ExtensionSetup.Path_Extension = ExtensionsFolder();
            Type pool = typeof(ExtensionSetup).Assembly.GetType("RT2012.Extensions.ExtensionsManager.Pool_ExtensionsManager");
            object manager = pool.GetProperty("ExtensionsManager", BindingFlags.Public | BindingFlags.Static).GetValue(null);
            using (XmlReader reader = XmlReader.Create(new StringReader(xml)))
            {
                reader.MoveToContent();
                Type type = (Type)manager.GetType().GetMethod(lookup).Invoke(manager, new object[] { reader.Name });
                if (type == null) throw new InvalidOperationException("No extension reads <" + reader.Name + ">");
                return new XmlSerializer(type).Deserialize(reader);
            }
        }

        /// <summary>
        /// Creates the engine of <paramref name="data"/> as the plug-in manager does: among the
        /// exports of contract T in the Extensions folder, the one whose DataType metadata is the
        /// data's full type name, and a new instance of its class.
        /// </summary>
        public static T Moteur<T>(object data)
        {
            using (CompositionContainer container = new CompositionContainer(new DirectoryCatalog(ExtensionsFolder())))
            {
                T prototype = container.GetExports<T, IDictionary<string, object>>()
                    .Where(export => export.Metadata.ContainsKey("DataType") && (string)export.Metadata["DataType"] == data.GetType().ToString())
                    .Select(export => export.Value).First();
                return (T)Activator.CreateInstance(prototype.GetType(), true);
            }
        }

        /// <summary>
        /// Binds each [RT_SortieCalendrier]/[RT_SortieClimat] property of the engine to
        /// <paramref name="valeurs"/>, keyed by the 024 member its attribute names; a value is read
        /// at each access, so changing it steps the engine to the next hour.
        /// </summary>
        public static void Entrees(object moteur, IDictionary<Enum, object> valeurs)
        {
            foreach (PropertyInfo property in moteur.GetType().GetProperties(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance))
            {
                Enum sortie = property.GetCustomAttributes(typeof(RT_SortieCalendrier), true).Cast<RT_SortieCalendrier>().Select(a => (Enum)a.Sortie)
                    .Concat(property.GetCustomAttributes(typeof(RT_SortieClimat), true).Cast<RT_SortieClimat>().Select(a => (Enum)a.Sortie)).FirstOrDefault();
                if (sortie == null) continue;
                Type type = property.PropertyType.GetGenericArguments()[0];
                property.SetValue(moteur, Activator.CreateInstance(typeof(Sortie<>).MakeGenericType(type), new object[] { valeurs, sortie }));
            }
        }

        /// <summary>
        /// A collection of the engine (IList of T) holding <paramref name="elements"/>, with the
        /// extra members given in <paramref name="valeurs"/>.
        /// </summary>
        public static TCollection Collection<TCollection, T>(IList<T> elements, IDictionary<string, object> valeurs = null)
        {
            Dictionary<string, object> membres = new Dictionary<string, object>(valeurs ?? new Dictionary<string, object>())
            {
                { "Count", elements.Count },
                { "Item", (Func<object[], object>)(arguments => elements[(int)arguments[0]]) },
                { "GetEnumerator", (Func<object[], object>)(arguments => elements.GetEnumerator()) },
            };
            return Faux<TCollection>.Cree(membres);
        }

        /// <summary>Reads a field or property of an engine class the test cannot name.</summary>
        public static object Lit(object objet, string nom)
        {
            const BindingFlags all = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
            PropertyInfo property = objet.GetType().GetProperty(nom, all);
            return property != null ? property.GetValue(objet) : objet.GetType().GetField(nom, all).GetValue(objet);
        }
    }

    class Sortie<T> : ISortieMoteur<T>
    {
        readonly IDictionary<Enum, object> valeurs;
        readonly Enum sortie;

        public Sortie(IDictionary<Enum, object> valeurs, Enum sortie)
        {
            this.valeurs = valeurs;
            this.sortie = sortie;
        }

        public T Valeur { get { return (T)valeurs[sortie]; } }
    }

    /// <summary>
    /// A generator connected to a tank, as the engine hands it to a production-storage plug-in:
    /// it gives up to Puissance × ratio, consumes Q_fou / Rendement of its energy and Paux of
    /// auxiliary electricity.
    /// </summary>
    class Generateur : IMoteur_Generateur, IMoteur_Service_ECS, IMoteur_Service_Chauffage, IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon
    {
        public double Puissance, Rendement = 1.0, Paux;
        /// <summary>The last need handed to Run_Ecs and to Run_Ch.</summary>
        public double Demande_Ecs, Demande_Ch;
        public RT_Types_Energies Energie = RT_Types_Energies.Electricite;
        public RT_Types_Fonctionnements_Generateur Fonction = RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;

        public Generateur() { Q_Cef_Ecs = new RT_Consommations_Energies(); Q_Cef_Ch = new RT_Consommations_Energies(); }

        public IMoteur_Generateur Generateur_Pour_Stockage { get { return this; } set { } }
        public NORBEMEX_Data_Generateur Data { get; set; }
        public double Theta_amb { get; set; }
        public double Qrest { get; private set; }
        public double Phi_vc { get { return 0.0; } }
        public double Qprelec { get { return 0.0; } }
        public double Waux_Pro { get; private set; }
        public RT_Types_Energies Id_En_Gen { get { return Energie; } }
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Fonction; } }
        public double Pmax { get { return Puissance; } }
        public double Q_cons { get; private set; }
        public double Taux_Charge { get; private set; }
        public double Q_fou { get; private set; }
        public int IdEcs_Seul { get; set; }
        public double R_fonctecs { get { return Taux_Charge; } }
        public double Pn_Gen_Ecs { get { return Puissance; } }
        public double Pn_Gen_Ch { get { return Puissance; } }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        double Run(double aQreq, double aRat_puiDispo, RT_Consommations_Energies consommations)
        {
            Q_fou = Math.Min(aQreq, Puissance * aRat_puiDispo);
            Qrest = aQreq - Q_fou;
            Q_cons = Q_fou / Rendement;
            Waux_Pro = Paux;
            Taux_Charge = Puissance > 0 ? Q_fou / Puissance : 0.0;
            consommations.Clear();
            consommations[Energie] = Q_cons;
            return Q_fou;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo) { Demande_Ecs = aQreq; return Run(aQreq, aRat_puiDispo, Q_Cef_Ecs); }
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo) { Demande_Ch = aQreq; return Run(aQreq, aRat_puiDispo, Q_Cef_Ch); }
    }

    /// <summary>
    /// An engine object of interface T that the test hands to a plug-in (a ventilation, a
    /// distribution...): its getters answer from <see cref="Valeurs"/> (or the type's default),
    /// its setters write there, its methods do nothing; a Func&lt;object[], object&gt; value
    /// answers with the call's arguments (an indexer, GetEnumerator).
    /// </summary>
    class Faux<T> : RealProxy
    {
        public readonly IDictionary<string, object> Valeurs;

        Faux(IDictionary<string, object> valeurs) : base(typeof(T)) { Valeurs = valeurs; }

        public static T Cree(IDictionary<string, object> valeurs)
        {
            return (T)new Faux<T>(valeurs).GetTransparentProxy();
        }

        public override IMessage Invoke(IMessage message)
        {
            IMethodCallMessage appel = (IMethodCallMessage)message;
            MethodInfo methode = (MethodInfo)appel.MethodBase;
            object valeur = null;
            if (methode.Name.StartsWith("set_"))
                Valeurs[methode.Name.Substring(4)] = appel.InArgs[0];
            else if (!Valeurs.TryGetValue(methode.Name.StartsWith("get_") ? methode.Name.Substring(4) : methode.Name, out valeur)
                && methode.ReturnType.IsValueType && methode.ReturnType != typeof(void))
                valeur = Activator.CreateInstance(methode.ReturnType);
            Func<object[], object> fonction = valeur as Func<object[], object>;
            if (fonction != null) valeur = fonction(appel.InArgs);
            return new ReturnMessage(valeur, null, 0, appel.LogicalCallContext, appel);
        }
    }
}
