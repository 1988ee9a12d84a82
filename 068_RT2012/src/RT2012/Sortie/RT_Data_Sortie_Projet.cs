/*
 * Holds the project-level output of a run: department, zone names, altitude, and one list per kind
 * of result (buildings, generation, PCAD, parking and sensitivity). The class is exposed to COM
 * through a dual interface and marked as an XML root, with a named wrapper element for each list.
 * Output is written by building an XElement through Service_Sortie_Projet under the en-US culture,
 * adding a HashKey attribute and saving it, replacing any existing file at the path.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_E;
using System.Xml.Serialization;
using System.IO;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using RT2012.Sortie.RT_Data_Sensibilite;
using System.Xml.Linq;
using RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Projet;
using COMETH;
using RT2012.Data_RT2012.Sortie.Data_RT_Sortie_Parking;
using RT2012.Sortie.RT_Data_Sortie_D;
using System.Threading;
using System.Globalization;
using System.Runtime.InteropServices;

namespace RT2012.Sortie
{

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie.RT_Data_Sortie_Projet")]
    [XmlRoot]
    public class RT_Data_Sortie_Projet : RT_Data_Sortie_Base
    {
        #region Constructor
        /// <summary>
        /// Starts with all eight lists empty rather than null, so callers can add to them right
        /// after construction.
        /// </summary>
        public RT_Data_Sortie_Projet()
            : base()
        {
            Data_Sortie_Batiment_B_Collection = new List<RT_Data_Sortie_Batiment_B>();
            Data_Sortie_Batiment_C_Collection = new List<RT_Data_Sortie_Batiment_C>();
            Data_Sortie_Batiment_E_Collection = new List<RT_Data_Sortie_Batiment_E>();
            Data_Sortie_Batiment_D_Collection = new List<RT_Data_Sortie_Batiment_D>();
            Data_Sortie_Generation_Collection = new List<RT_Data_Sortie_Generation>();
            Data_Sortie_PCAD_Collection = new List<RT_Data_Sortie_PCAD>();
            Data_Sortie_Parking_Collection = new List<RT_Data_Sortie_Parking_C>();
            Data_Sortie_Sensibilite_Batiment_Collection = new List<RT_Data_Sortie_Sensibilite_Batiment>();
        }
        ~RT_Data_Sortie_Projet()
        {
            Data_Sortie_Batiment_B_Collection = null;
            Data_Sortie_Batiment_C_Collection = null;
            Data_Sortie_Batiment_E_Collection = null;
            Data_Sortie_Generation_Collection = null;
            Data_Sortie_PCAD_Collection = null;
            Data_Sortie_Parking_Collection = null;
            Data_Sortie_Sensibilite_Batiment_Collection = null;
        }
        #endregion Constructor
        #region Propriétés
        public String Version { get; set; }
        public Int32 Departement { get; set; }
        public String Zone_Climatique_Ete { get; set; }
        public String Zone_Climatique_Hiver { get; set; }
        public Double Altitude { get; set; }

        /// <summary>
        /// XmlSerializer writes each list as a wrapper element, here Sortie_Batiment_B_Collection,
        /// with one Sortie_Batiment_B child per item. The other lists follow the same pattern with
        /// their own names.
        /// </summary>
        [XmlArrayItem(ElementName = "Sortie_Batiment_B", Type = typeof(RT_Data_Sortie_Batiment_B))]
        [XmlArray("Sortie_Batiment_B_Collection")]
        public List<RT_Data_Sortie_Batiment_B> Data_Sortie_Batiment_B_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Batiment_C", Type = typeof(RT_Data_Sortie_Batiment_C))]
        [XmlArray("Sortie_Batiment_C_Collection")]
        public List<RT_Data_Sortie_Batiment_C> Data_Sortie_Batiment_C_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Batiment_E", Type = typeof(RT_Data_Sortie_Batiment_E))]
        [XmlArray("Sortie_Batiment_E_Collection")]
        public List<RT_Data_Sortie_Batiment_E> Data_Sortie_Batiment_E_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Batiment_D", Type = typeof(RT_Data_Sortie_Batiment_D))]
        [XmlArray("Sortie_Batiment_D_Collection")]
        public List<RT_Data_Sortie_Batiment_D> Data_Sortie_Batiment_D_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Generation", Type = typeof(RT_Data_Sortie_Generation))]
        [XmlArray("Sortie_Generation_Collection")]
        public List<RT_Data_Sortie_Generation> Data_Sortie_Generation_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_PCAD", Type = typeof(RT_Data_Sortie_PCAD))]
        [XmlArray("Sortie_PCAD_Collection")]
        public List<RT_Data_Sortie_PCAD> Data_Sortie_PCAD_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Parking", Type = typeof(RT_Data_Sortie_Parking_C))]
        [XmlArray("Sortie_Parking_Collection")]
        public List<RT_Data_Sortie_Parking_C> Data_Sortie_Parking_Collection { get; set; }

        [XmlArrayItem(ElementName = "Sortie_Sensibilite_Batiment", Type = typeof(RT_Data_Sortie_Sensibilite_Batiment))]
        [XmlArray("Sortie_Sensibilite_Batiment_Collection")]
        public List<RT_Data_Sortie_Sensibilite_Batiment> Data_Sortie_Sensibilite_Batiment_Collection { get; set; }

        /// <summary>
        /// Excluded from XmlSerializer output. Write_XMLFile_From_Path passes it to Write, which
        /// adds it as an attribute of the root element instead.
        /// </summary>
        [XmlIgnore]
        public String HashKey { get; internal set; }
        #endregion Propriétés
        #region Méthodes
        /// <summary>
        /// Replaces the B, C, E, D, generation and PCAD lists with new empty ones. The parking and
        /// sensitivity lists are not touched, so their items survive this reset.
        /// </summary>
        internal void Init_Collections()
        {
            Data_Sortie_Batiment_B_Collection = null;
            Data_Sortie_Batiment_C_Collection = null;
            Data_Sortie_Batiment_E_Collection = null;
            Data_Sortie_Generation_Collection = null;
            Data_Sortie_PCAD_Collection = null;

            Data_Sortie_Batiment_B_Collection = new List<RT_Data_Sortie_Batiment_B>();
            Data_Sortie_Batiment_C_Collection = new List<RT_Data_Sortie_Batiment_C>();
            Data_Sortie_Batiment_E_Collection = new List<RT_Data_Sortie_Batiment_E>();
            Data_Sortie_Batiment_D_Collection = new List<RT_Data_Sortie_Batiment_D>();
            Data_Sortie_Generation_Collection = new List<RT_Data_Sortie_Generation>();
            Data_Sortie_PCAD_Collection = new List<RT_Data_Sortie_PCAD>();


        }
        /// <summary>
        /// Deletes an existing file first, reports a status message, then builds the element, adds
        /// aHashKey as a HashKey attribute and saves it. The key comes from the argument, not from
        /// the HashKey property, so Write_XMLFile writes HashKey="" unless a key is passed.
        /// </summary>
        internal void Write(String anOutput_Path, String aHashKey)
        {
            if (File.Exists(anOutput_Path))
                File.Delete(anOutput_Path);

            COMETH.COMETH_Status.Status.Declenche_Status("Ecriture du fichier XML de sortie");
            var lXElement = GetXelement();
            lXElement.Add(new XAttribute("HashKey", aHashKey));
            lXElement.Save(anOutput_Path);


        }
        internal XElement GetXelement()
        {
            // Switches the thread culture to en-US while the service builds the element, then
            // restores it, so culture-sensitive number formatting during the build uses a point as
            // the decimal separator, for example 12.5 rather than the 12,5 a French culture gives.
            var Old_Globalization_Parameters = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");

            var lXElement = new Service_Sortie_Projet().CreeXMLElementAPartirDe(this);

            Thread.CurrentThread.CurrentCulture = Old_Globalization_Parameters;

            return lXElement;
        }

        /// <summary>
        /// With the default arguments the path is Path.Combine("", "Sortie.xml"), which is just
        /// Sortie.xml, resolved against the process's current directory.
        /// </summary>
        public void Write_XMLFile(
            String aOutputDirectoryPath = "",
            String aHashKey = "",
            String Filename = "Sortie.xml")
        {
            Write(Path.Combine(aOutputDirectoryPath, Filename), aHashKey);
        }

        /// <summary>
        /// Ecriture du fichier XML de sortie dans le chemin spécifié par le paramêtre aXML_File_Path
        /// </summary>
        public void Write_XMLFile_From_Path(String aXML_File_Path)
        {
            // Only the empty string is rejected here. The stored HashKey is written, and a null
            // key becomes an empty attribute value.
            if (aXML_File_Path == "") throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier à écrire!");
            Write(aXML_File_Path, HashKey ?? "");
        }

        #endregion Méthodes
    }
}
