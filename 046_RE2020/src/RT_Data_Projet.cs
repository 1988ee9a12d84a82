using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Schema;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;
using RE2020.Core;

namespace RE2020
{
    /// <summary>
    /// Classe de niveau 1 racine pour la RT.
    /// Contient les données de saisie utilisateur de haut niveau sur le projet.
    /// Contient les données de simultation ( climatique et choix de simulation )
    /// Contient les données de niveau 2 de type bâtiment.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Projet))]
    [XmlRoot("Projet")]
    public class RT_Data_Projet : RT_Data_Objet_Base
    {
        /// <summary>
        /// Commentaire de saisie libre associé au projet
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Commentaire", Value = "Entrer un commentaire")]
        public string Comment { get; set; }

        /// <summary>
        /// Date du projet (paramètre à supprimer)
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Date du Projet", Value = "01/01/2024")]
        public string Date { get; set; }

        /// <summary>
        /// Version du payload d'entrée
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Numéro de version", Value = "2025.E1.0.0")]
        public string Version { get; set; }

        /// <summary>
        /// Status d'utilisation de la PEF au niveau du projet
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut_PEF_Projet", Value = "0")]
        public E_Statut_PEF_Projet Statut_PEF_Projet { get; set; }

        /// <summary>
        /// Coefficient PEF commun pour le bois
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "PEF_bois", Value = "1")]
        public double PEF_bois { get; set; }

        /// <summary>
        /// Coefficient PEF commun pour les réseaux de chaleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "PEF_rdch", Value = "1")]
        public double PEF_rdch { get; set; }

        /// <summary>
        /// Collection des générateurs de niveau projet. On y trouve de gros générateurs de type PAC ou chaudière.
        /// </summary>
        [XmlArrayItem(ElementName = "Generation", Type = typeof(RT_Data_Generation))]
        [XmlArray]
        [DataMember]
        public RT_Data_Generation_Collection Generation_Collection { get; set; }

        /// <summary>
        /// Collection des bâtiments du projet (bloc, maison ou local technique).
        /// </summary>
        [XmlArrayItem(ElementName = "Batiment", Type = typeof(RT_Data_Batiment))]
        [XmlArray]
        [DataMember]
        public RT_Data_Batiment_Collection Batiment_Collection { get; set; }

        /// <summary>
        /// Simulation du projet
        /// </summary>
        public RT_Data_Simu Simu { get; set; }

        /// <summary>
        /// Collection des équipements de PV ( néccessaire pour certains calcul agissant sur l'ensemble du projet).
        /// </summary>
        [XmlArrayItem(ElementName = "PV_install", Type = typeof(RT_Data_PV_install))]
        [XmlArray]
        public RT_Data_PV_install_Collection PV_install_Collection { get; set; }

        /// <summary>
        /// Collection des élèments de type réseau de chauffage ( contient plus d'informations que la collection d'équipement).
        /// </summary>
        public RT_Data_Distribution_Intergroupe_Chaud_Collection Distribution_Intergroupe_Chaud_Collection { get; set; }
        
        /// <summary>
        /// Collection des élèments de type réseau mixte chauffage et ECS
        /// </summary>
        public RT_Data_Distribution_Intergroupe_Mixte_Collection Distribution_Intergroupe_Mixte_Collection { get; set; }
        
        /// <summary>
        /// Collection des élèments de type réseau de froid ( contient plus d'informations que la collection d'équipement).
        /// </summary>
        [XmlArrayItem(ElementName = "Distribution_Intergroupe_Froid", Type = typeof(RT_Data_Distribution_Intergroupe_Froid))]
        [XmlArray]
        public RT_Data_Distribution_Intergroupe_Froid_Collection Distribution_Intergroupe_Froid_Collection { get; set; }

        /// <summary>
        /// Collection des élèments de type réseau ECS ( contient plus d'informations que la collection d'équipement).
        /// </summary>
        public RT_Data_Distribution_Intergroupe_ECS_Collection Distribution_Intergroupe_ECS_Collection { get; set; }

        /// <summary>
        /// Collection des élèments de type réseau d'évacuation des eaux grises ( contient plus d'informations que la collection d'équipement).
        /// </summary>
        [XmlArrayItem(ElementName = "Distribution_Evacuation_EG_Intergroupe", Type = typeof(RT_Data_Distribution_Evacuation_EG_Intergroupe))]
        [XmlArray]
        public RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection Distribution_Intergroupe_Evacuation_EG_Collection { get; set; }

        /// <summary>
        /// Collection des PCAD
        /// </summary>
        [XmlArrayItem(ElementName = "PCAD", Type = typeof(RT_Data_PCAD))]
        [XmlArray]
        public RT_Data_PCAD_Collection PCAD_Collection { get; set; }

        /// <summary>
        /// Collection des États de parking 
        /// </summary>
        [XmlArrayItem(ElementName = "Parking", Type = typeof(RT_Data_Parking))]
        [XmlArray]
        public RT_Data_Parking_Collection Parking_Collection { get; set; }

        /// <summary>
        /// Construit un jeu de données
        /// </summary>
        public RT_Data_Projet()
        {
            // Every collection starts as an empty instance, so code that adds items never finds
            // them null. On load, the serializer fills these same instances.
            Batiment_Collection = new RT_Data_Batiment_Collection();
            Generation_Collection = new RT_Data_Generation_Collection();
            PV_install_Collection = new RT_Data_PV_install_Collection();
            Distribution_Intergroupe_ECS_Collection = new RT_Data_Distribution_Intergroupe_ECS_Collection();
            Distribution_Intergroupe_Froid_Collection = new RT_Data_Distribution_Intergroupe_Froid_Collection();
            Distribution_Intergroupe_Chaud_Collection = new RT_Data_Distribution_Intergroupe_Chaud_Collection();
            Distribution_Intergroupe_Mixte_Collection = new RT_Data_Distribution_Intergroupe_Mixte_Collection();
            Distribution_Intergroupe_Evacuation_EG_Collection = new RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection();
            PCAD_Collection = new RT_Data_PCAD_Collection();
            Parking_Collection = new RT_Data_Parking_Collection();
        }

        internal void Write(string anOutput_Path)
        {
            // The content is saved to a temporary file first; any existing file is only replaced afterwards.
            COMETH_Status.Status.Declenche_Status("Ecriture du fichier XML d'entrée");
            // The temporary name is unique, so runs writing into the same folder do not collide.
            string theTemp_Path = anOutput_Path + "." + Guid.NewGuid().ToString("N") + ".tmp";
            this.GetXelement().Save(theTemp_Path);
            File.Copy(theTemp_Path, anOutput_Path, true);
            File.Delete(theTemp_Path);
        }

        internal XElement GetXelement()
        {
            XElement theXML;
            using (MemoryStream theStream = new MemoryStream())
            {
                using (StreamWriter theWriter = new StreamWriter(theStream))
                {
                    XmlSerializer theSerializer = new XmlSerializer(typeof(RT_Data_Projet));
                    theSerializer.Serialize(theWriter, this);
                    // StreamWriter writes UTF-8 by default, so decoding the buffer as UTF-8 gives
                    // back the serialized text.
                    theXML = XElement.Parse(System.Text.Encoding.UTF8.GetString(theStream.ToArray()));
                }
            }
            // Only the root's attributes are dropped, which includes the xmlns:xsi and xmlns:xsd
            // declarations that XmlSerializer adds to the root. Attributes on child elements are
            // kept.
            theXML.Attributes().Remove();
            return theXML;
        }

        internal void Write_XMLFile(string aOutputDirectoryPath = "", string Filename = "Entree.xml")
        {
            string theOutput_Path = Path.Combine(aOutputDirectoryPath, Filename);
            Write(theOutput_Path);
        }

        /// <summary>
        /// Ecrire le fichier de résultat.
        /// Nécessite du chemin complet de votre fichier: repertoire + nom_du_fichier.xml
        /// </summary>
        /// <param name="aXML_File_Path">Chemin du fichier XML</param>
        /// <exception cref="InputDataException"></exception>
        public void Write_XMLFile_From_Path(string aXML_File_Path)
        {
            // Only the empty string is rejected here.
            if (aXML_File_Path == "")
            {
                throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier à écrire!");
            }
            this.Write(aXML_File_Path);
        }

        /// <summary>
        /// Méthode utilisée pour la validation du fichier XML d'entrée.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ValidationCallBack(object sender, ValidationEventArgs e)
        {
            // Validation stops on the first reported event.
            throw new XmlSchemaValidationException("Validation Error: {0}. " + e.Message);
        }

        /// <summary>
        /// Validation du fichier XML d'entrée selon le schéma fourni par la bibliothèque.
        /// !! Ne réalise pas de validation métier !!
        /// </summary>
        /// <param name="aRT_XML_File_Path"></param>
        public void ValidateXmlFile(string aRT_XML_File_Path)
        {
            var theSchemasSet = new XmlSchemaSet();
            // The schema file is given as a relative path, so it is resolved against the current
            // working directory.
            theSchemasSet.Add("urn:RE2020Lib-schema", "RT_Data_Entree.xsd");

            XmlReaderSettings theSettings = new XmlReaderSettings();
            theSettings.ValidationType = ValidationType.Schema;
            theSettings.Schemas = theSchemasSet;
            theSettings.ValidationEventHandler += new ValidationEventHandler(ValidationCallBack);

            XmlReader theReader = XmlReader.Create(aRT_XML_File_Path, theSettings);

            // Validation only happens as the reader advances, so the whole document has to be read
            // to check it.
            while (theReader.Read())
                ;
        }

        /// <summary>
        /// Loadind Data from XML Stream
        /// </summary>
        /// <param name="aRT_XML_String_UTF8"></param>
        /// <exception cref="Exception"></exception>
        internal void Load_From_XML_Stream(string aRT_XML_String_UTF8)
        {
            // Load the XML Stream
            XElement projectElement = XElement.Parse(aRT_XML_String_UTF8);

            Load_RT_Project_From_XElement(projectElement);
        }

        /// <summary>
        /// Chargement des données d'un XML de sertie.
        /// Nécessite du chemin complet du fichier XML 'd'entrée 'eg: repertoire + nom_du_fichier.xml
        /// Ne réalise pas de validation métier !!
        /// </summary>
        /// <param name="aXML_File_Path">Chemin du fichier XML</param>
        /// <exception cref="InputDataException"></exception>
        /// <exception cref="NotAKnownObject"></exception>
        /// <exception cref="Exception"></exception>
        public void Load_From_XMLFile(string aXML_File_Path)
        {
            if (aXML_File_Path == "")
            {
                throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier !");
            }
            if (!File.Exists(aXML_File_Path))
            {
                throw new InputDataException("Le fichier que vous avez spécifié n'existe pas. Adresse du fichier : " + Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }

            // Load the XML file
            XElement projectElement = XElement.Load(aXML_File_Path);

            Load_RT_Project_From_XElement(projectElement);
        }

        /// <summary>
        /// Chargement d'un élément projet depuis un XElement
        /// </summary>
        /// <param name="projectElement"></param>
        /// <exception cref="InputDataException"></exception>
        /// <exception cref="NotAKnownObject"></exception>
        /// <exception cref="Exception"></exception>
        public void Load_RT_Project_From_XElement(XElement projectElement)
        {
            // Suppression des empty XML qui plantent
            var theXEmptyElements = projectElement.Descendants().Where(element => element.IsEmpty);

            // The query is lazy, so each Any() walks the tree again and the loop stops only when
            // no descendant is still a self-closing empty element. Elements written as an open and
            // close pair with nothing between them are not IsEmpty and stay. The root element is
            // never tested.
            while (theXEmptyElements.Any())
            {
                theXEmptyElements.Remove();
            }

            // Cast the numbers XML string into double string
            foreach (XElement elem in projectElement.Descendants().Where(element => !element.HasElements))
            {
                // Every leaf gets the same treatment, so "1,5" becomes "1.5", which XmlSerializer
                // can read as a double. Free-text leaves such as Comment are changed too: "a, b"
                // becomes "a. b".
                elem.Value = elem.Value.Trim().Replace(',', '.');
            }

            // Serialize the XML stream into the RT_Data_Projet object
            XmlReader reader = projectElement.CreateReader();
            XmlSerializer serializer = new XmlSerializer(typeof(RT_Data_Projet));

            RT_Data_Projet theRT_Projet;
            try
            {
                // XmlSerializer builds the object through the constructor and adds array items to
                // the existing collections. An absent collection element therefore yields an empty
                // collection, while an absent Simu stays null.
                theRT_Projet = (RT_Data_Projet)serializer.Deserialize(reader);
            }
            catch (InputDataException e)
            {
                throw new InputDataException(e.Message + Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }
            catch (NotAKnownObject e)
            {
                throw new NotAKnownObject(e.Message + Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }
            catch (Exception e)
            {
                // For unexpected errors, the message and the type name come from the innermost
                // exception, which is usually closer to the failing element than the serializer
                // wrapper.
                string theMessage = "Erreur de Serialization XML \n." + e.GetBaseException().Message;
                if (e.GetBaseException().TargetSite.ReflectedType.Name != null)
                {
                    theMessage += "\n Objet : " + e.GetBaseException().TargetSite.ReflectedType.Name.ToString() + "\n";
                }
                throw new InputDataException(theMessage + "\n" + Path.GetDirectoryName(Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }

            // Load the RT_Data_Projet object data into the current object
            this.Name = theRT_Projet.Name;
            this.Index = theRT_Projet.Index;
            this.Comment = theRT_Projet.Comment;
            this.Date = theRT_Projet.Date;
            this.Version = theRT_Projet.Version;
            this.Statut_PEF_Projet = theRT_Projet.Statut_PEF_Projet;
            this.PEF_bois = theRT_Projet.PEF_bois;
            this.PEF_rdch = theRT_Projet.PEF_rdch;
            this.Generation_Collection = theRT_Projet.Generation_Collection;
            this.Batiment_Collection = theRT_Projet.Batiment_Collection;
            this.PV_install_Collection = theRT_Projet.PV_install_Collection;
            this.Simu = theRT_Projet.Simu;
            this.Distribution_Intergroupe_Chaud_Collection = theRT_Projet.Distribution_Intergroupe_Chaud_Collection;
            this.Distribution_Intergroupe_Froid_Collection = theRT_Projet.Distribution_Intergroupe_Froid_Collection;
            this.Distribution_Intergroupe_ECS_Collection = theRT_Projet.Distribution_Intergroupe_ECS_Collection;
            this.Distribution_Intergroupe_Mixte_Collection = theRT_Projet.Distribution_Intergroupe_Mixte_Collection;
            this.Distribution_Intergroupe_Evacuation_EG_Collection = theRT_Projet.Distribution_Intergroupe_Evacuation_EG_Collection;
            this.PCAD_Collection = theRT_Projet.PCAD_Collection;
            this.Parking_Collection = theRT_Projet.Parking_Collection;
        }

        #region Validation de la cohérence du fichier

        /// <summary>
        /// Valider l'unicité des id des éléments, temporaire
        /// </summary>
        /// <exception cref="InputDataException"></exception>
        internal void CheckId()
        {
            // Duplicates within a single collection type throw from CheckIndexUnicity itself. This
            // check then rejects conflicts between generator types.
            var theResultIndexUnicity = CheckIndexUnicity();
            if (theResultIndexUnicity.Item1)
            {
                throw new InputDataException("Merci de modifier les index pour éviter les duplicats.\n" + theResultIndexUnicity.Item2);
            }
        }

        /// <summary>
        /// Récupère les propriétés de type List<Element> pour vérifier unicité des index au sein d'une liste
        /// </summary>
        /// <returns></returns>
        private Tuple<bool, string> CheckIndexUnicity()
        {
            // Items are grouped by the declared type of the collection property, not by the owning
            // object. The same collection type under two buildings is therefore checked as one
            // pool, and an index must be unique across the whole project for that type.
            var theGlobalCollection = new Dictionary<Type, List<dynamic>>();
            this.GetPropertiesCollection(this, theGlobalCollection);
            foreach (var theKey in theGlobalCollection.Keys)
            {
                var UsedIndex = new List<int>();
                foreach (var anItem in theGlobalCollection[theKey])
                {
                    // Index is resolved at run time. Every item in any gathered collection must
                    // expose an Index readable as an int, or this line throws.
                    if (UsedIndex.Contains(anItem.Index))
                    {
                        // A duplicate within one collection type stops the check at once with an
                        // exception. Only conflicts between the generator-like types below are
                        // collected into the returned message.
                        throw new InputDataException("Plusieurs élements d'index " + anItem.Index + " sont présent dans la collection " + theKey.ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                    }
                    UsedIndex.Add(anItem.Index);
                }
            }

            // Each of these three types is already free of internal duplicates after the first
            // pass, so a conflict here means that two of the types share an index. For example, a
            // generator with index 5 and a base tank with index 5 produce one message line.
            var theListGeneratorType = new List<Type> { typeof(RT_Data_Generateur_Collection), typeof(Data_Source_Ballon_Base_Collection), typeof(Data_Source_Ballon_Appoint_Collection) };
            var theInequistIndex = new List<dynamic>();
            foreach (var theKey in theGlobalCollection.Keys)
            {
                if (theListGeneratorType.Contains(theKey))
                {
                    theInequistIndex.AddRange(theGlobalCollection[theKey]);
                }
            }
            var theInequistIndexSource = new List<int> { };
            var theMessageIdConflit = string.Empty;
            foreach (var anItem in theInequistIndex)
            {
                if (theInequistIndexSource.Contains(anItem.Index))
                {
                    theMessageIdConflit += "L'élement de type 'Générateurs' de nom " + anItem.Name + " et d'index " + anItem.Index + " est en conflit avec un autre élément de méme index.\n";
                }
                else
                {
                    theInequistIndexSource.Add(anItem.Index);
                }
            }
            // Item1 is true when at least one conflict was found, and Item2 then holds one line
            // per conflicting element.
            return Tuple.Create<bool, string>(theMessageIdConflit != string.Empty, theMessageIdConflit);
        }

        /// <summary>
        /// Récupère la collection des types de collection dans le projet  ( Bâtiment, Générateur , PV et Distribution).
        /// </summary>
        /// <param name="aObj"></param>
        /// <param name="aGlobalCollection"></param>
        private void GetPropertiesCollection(object aObj, Dictionary<Type, List<dynamic>> aGlobalCollection)
        {
            if (aObj == null)
            {
                return;
            }

            // Recursion only goes through the items of collection properties. A collection reached
            // only through a non-collection property, such as one under Simu, is not gathered. A
            // null collection fails the CollectionBase test and is skipped.
            foreach (var theProperty in aObj.GetType().GetProperties())
            {
                var theType = theProperty.PropertyType;
                if (theType == typeof(string))
                {
                    continue;
                }

                var theValue = theProperty.GetValue(aObj, null);

                if (theValue is CollectionBase)
                {
                    var asCollectionBase = theValue as CollectionBase;
                    // The key is the property's declared type, so collections of the same type
                    // found at different depths share one list.
                    if (!aGlobalCollection.Keys.Contains(theType))
                    {
                        aGlobalCollection[theType] = new List<dynamic>();
                    }
                    foreach (var it in asCollectionBase)
                    {
                        aGlobalCollection[theType].Add(it);
                    }

                    foreach (var it in asCollectionBase)
                    {
                        GetPropertiesCollection(it, aGlobalCollection);
                    }
                }
            }
        }


        #endregion

        #region Json serialization ( test )

        /// <summary>
        /// Méthode de réallisation d'un dump JSON du jeu de donnée d'entrée.
        /// Cette méthode est utilisée dans le contexte du GUI ( pour le moment). 
        /// L'usage interne des sorties est utilisé pour conserver un lien avec les données en entrée grâce aux index.
        /// </summary>
        /// <param name="aJSONPath"></param>
        /// <returns></returns>
        public string WriteToJSON(string aJSONPath = "projet.json")
        {
            var stream1 = new MemoryStream();
            var ser1 = new DataContractJsonSerializer(typeof(RT_Data_Projet));
            // Only members marked [DataMember] are written. Simu, PV and the other collections
            // without that attribute are left out of the JSON.
            ser1.WriteObject(stream1, this);

            byte[] json = stream1.ToArray();
            stream1.Close();
            // The same text is written to the file and returned. The default file name is relative
            // to the current working directory.
            File.WriteAllText(aJSONPath, Encoding.UTF8.GetString(json, 0, json.Length));
            return Encoding.UTF8.GetString(json, 0, json.Length);
        }

        #endregion
    }
}
