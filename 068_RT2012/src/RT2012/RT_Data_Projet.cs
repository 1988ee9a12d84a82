/*
 * Holds one project's input data, made of metadata strings and collections of buildings,
 * generations, PV installs, distributions, PCAD and parkings, and moves it between objects, XML
 * and JSON. Writing goes through GetXelement, which runs XmlSerializer over the whole object and
 * strips the root's attributes. Write then saves that tree through a temporary file. Loading
 * parses a file or a string, removes empty elements, rewrites decimal commas in leaf values,
 * deserializes a fresh instance and copies its members onto this one. CheckId walks every nested
 * collection by reflection to reject duplicate indexes, and WriteToJSON exports through the data
 * contract serializer.
 */
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.IO;
using System.Reflection;
using COMETH;
using RentaRo;
using System.Linq;
using RT2012.Entree.Bat;
using RT2012.Extensions.PlugOut;
using RT2012.Entree.Dis;
using RT2012.Extensions;
using RT2012.Entree.Gen;
using System;
using System.Xml.Linq;
using System.Text;
using RT2012.Entree.Eex;
using RT2012.Entree.Pv;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Json;

namespace RT2012
{
    /// <summary>
    /// <![CDATA[RT_Data_Projet: Nouvelle classe]]>
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.RT_Data_Projet")]
    [XmlRoot("Projet")]
    [DataContract]
    [KnownType(typeof(RT2012.RT_Data_Projet))]
    public class RT_Data_Projet : RT2012.RT_Data_Objet_Base
    {
        #region Public Field
        /// <summary>
        /// Like every leaf element, this text has its commas turned into points on load, so "a, b"
        /// comes back as "a. b".
        /// </summary>
        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Commentaire", Value = "Entrer un commentaire")]
        public string Comment { get; set; }

        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Date du Projet", Value = "12.10.2011")]
        public string Date { get; set; }

        [DataMember]
        [RentaRo_PropertyAttribute(Title = "Numéro de version", Value = "8.1.0.0")]
        public string Version { get; set; }
        #endregion

        /// <summary>
        /// Serialized as a wrapper element holding one Generation element per item. Within this
        /// class, this and Batiment_Collection are the only collections also marked for JSON.
        /// </summary>
        [XmlArray]
        [XmlArrayItem(ElementName = "Generation", Type = typeof(RT2012.Entree.Gen.RT_Data_Generation))]
        [DataMember]
        public RT2012.Entree.Gen.RT_Data_Generation_Collection Generation_Collection { get; set; }

        [XmlArray]
        [XmlArrayItem(ElementName = "Batiment", Type = typeof(RT2012.Entree.Bat.RT_Data_Batiment))]
        [DataMember]
        public RT2012.Entree.Bat.RT_Data_Batiment_Collection Batiment_Collection { get; set; }

        /// <summary>
        /// The constructor does not create this, so it stays null until a load assigns it. It
        /// carries no DataMember, so it never reaches the JSON.
        /// </summary>
        public RT2012.Entree.Eex.RT_Data_Simu Simu { get; set; }

        [XmlArrayItem(ElementName = "PV_install", Type = typeof(RT2012.Entree.Pv.RT_Data_PV_install))]
        [XmlArray]
        public RT2012.Entree.Pv.RT_Data_PV_install_Collection PV_install_Collection { get; set; }

        /// <summary>
        /// These carry no array attributes, so XmlSerializer names their elements after the
        /// properties themselves.
        /// </summary>
        public RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Chaud_Collection Distribution_Intergroupe_Chaud_Collection { get; set; }
        public RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Mixte_Collection Distribution_Intergroupe_Mixte_Collection { get; set; }

        [XmlArrayItem(ElementName = "Distribution_Intergroupe_Froid", Type = typeof(RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Froid))]
        [XmlArray]
        public RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Froid_Collection Distribution_Intergroupe_Froid_Collection { get; set; }

        public RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS_Collection Distribution_Intergroupe_ECS_Collection { get; set; }

        [XmlArrayItem(ElementName = "PCAD", Type = typeof(RT2012.Entree.Gen.RT_Data_PCAD))]
        [XmlArray]
        public RT2012.Entree.Gen.RT_Data_PCAD_Collection PCAD_Collection { get; set; }


        [XmlArrayItem(ElementName = "Parking", Type = typeof(RT2012.Data_RT2012.Entree.Data_RT_Parking.RT_Data_Parking))]
        [XmlArray]
        public RT2012.Data_RT2012.Entree.Data_RT_Parking.RT_Data_Parking_Collection Parking_Collection { get; set; }

        /// <summary>
        /// Every collection starts empty, so a fresh project serializes with empty wrappers and
        /// items can be added at once. Simu is left null.
        /// </summary>
        public RT_Data_Projet()
        {
            Batiment_Collection = new RT_Data_Batiment_Collection();
            Generation_Collection = new RT_Data_Generation_Collection();
            PV_install_Collection = new RT_Data_PV_install_Collection();
            Distribution_Intergroupe_ECS_Collection = new RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_ECS_Collection();
            Distribution_Intergroupe_Froid_Collection = new RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Froid_Collection();
            Distribution_Intergroupe_Chaud_Collection = new RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Chaud_Collection();
            Distribution_Intergroupe_Mixte_Collection = new RT2012.Entree.Dis.RT_Data_Distribution_Intergroupe_Mixte_Collection();
            PCAD_Collection = new RT2012.Entree.Gen.RT_Data_PCAD_Collection();
            Parking_Collection = new RT2012.Data_RT2012.Entree.Data_RT_Parking.RT_Data_Parking_Collection();
        }

        /// <summary>
        /// Shared by Write_XMLFile and Write_XMLFile_From_Path. A status message is raised before
        /// serialization begins.
        /// </summary>
        internal void Write(string anOutput_Path)
        {
            // The content is saved to a temporary file first; any existing file is only replaced afterwards.
            /// E0044 - #1 => "Ecriture du fichier XML d'entrée"
            COMETH.COMETH_Status.Status.Declenche_Status("Ecriture du fichier XML d'entrée");

            // Serialization finishes in memory before any file is touched, so a serializer failure
            // leaves the target file unchanged.
            var XDoc = this.GetXelement();

            // The temporary name is unique, so runs writing into the same folder do not collide.
            var tempPath = anOutput_Path + "." + Guid.NewGuid().ToString("N") + ".tmp";
            XDoc.Save(tempPath);
            // Overwriting is allowed, so an existing target is replaced. If the copy throws, the
            // temporary file stays, because the delete is never reached.
            File.Copy(tempPath, anOutput_Path, true);
            File.Delete(tempPath);
        }

        /// <summary>
        /// Builds the XML tree that Write saves: the whole object graph goes through XmlSerializer
        /// into memory, and the text is reparsed.
        /// </summary>
        internal XElement GetXelement()
        {
            XElement XDoc;
            using (MemoryStream Memstream = new MemoryStream())
            {
                using (StreamWriter Writer = new StreamWriter(Memstream))
                {
                    var serializer = new XmlSerializer(typeof(RT_Data_Projet));
                    serializer.Serialize(Writer, this);
                    // The buffer is read before the writer is disposed, and the bytes are decoded
                    // as UTF-8, which matches the StreamWriter's default encoding.
                    XDoc = XElement.Parse(Encoding.UTF8.GetString(Memstream.ToArray()));
                }

            }
            // Removes only the root's attributes, such as the xmlns:xsi and xmlns:xsd declarations
            // that XmlSerializer puts there. Attributes on descendants stay.
            XDoc.Attributes().Remove();
            return XDoc;
        }

        /// <summary>
        /// The default directory is empty, so the file is written to the current directory.
        /// </summary>
        internal void Write_XMLFile(string aOutputDirectoryPath = "", string Filename = "Entree.xml")
        {
            // With the defaults this is just "Entree.xml". A directory of "out" gives
            // "out\Entree.xml" on Windows.
            var FullPathname = Path.Combine(aOutputDirectoryPath, Filename);
            Write(FullPathname);

        }

        /// <summary>
        /// Ecriture du fichier XML de sortie dans le chemin spécifié par le paramêtre aXML_File_Path
        /// </summary>
        /// <param name="aXML_File_Path"></param>
        public void Write_XMLFile_From_Path(string aXML_File_Path)
        {
            // Only the empty string is rejected here; any other value, null included, goes on to
            // Write unchecked.
            if (aXML_File_Path == "") throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier à écrire!");
            Write(aXML_File_Path);
        }

        /// <summary>
        /// Any reported schema problem throws, so the first error ends the read loop in
        /// ValidateXmlFile.
        /// </summary>
        private void ValidationCallBack(Object sender, ValidationEventArgs e)
        {
            throw new XmlSchemaValidationException("Validation Error: {0}. " + e.Message);
        }
        /// <summary>
        /// Returns normally when the file matches the schema. Callers learn of a mismatch only
        /// through the exception.
        /// </summary>
        public void ValidateXmlFile(string aRT_XML_File_Path)
        {
            XmlSchemaSet XmlInstanceSchemaSet = new XmlSchemaSet();
            //va chercher le schema XSD par défaut par rapport au namespce ("urn:RT2012Lib-schema")
            XmlInstanceSchemaSet.Add("urn:RT2012Lib-schema", "RT_Data_Entree.xsd");



            XmlReaderSettings Settings = new XmlReaderSettings();
            Settings.ValidationType = ValidationType.Schema;
            Settings.Schemas = XmlInstanceSchemaSet;
            Settings.ValidationEventHandler += ValidationCallBack;
            // Validation happens as the reader advances, so the empty loop that follows is what
            // actually checks the whole document.
            XmlReader RTXmlReader = XmlReader.Create(aRT_XML_File_Path, Settings);

            while (RTXmlReader.Read()) { }
        }

        /// <summary>
        /// Takes the XML text itself rather than a path, and sends it down the same cleanup and
        /// deserialization path as a file load.
        /// </summary>
        internal void Load_From_XML_Stream(String aRT_XML_String_UTF8)
        {
            XElement RT_XElement = XElement.Parse(aRT_XML_String_UTF8);
            Load_RT_Project_From_XElement(RT_XElement);
        }
        public void Load_From_XMLFile(string aXML_File_Path)
        {
            if (aXML_File_Path == "") throw new InputDataException("Vous n'avez pas spécifié le chemin de votre fichier !");
            // The message appends the directory of this assembly, not the directory of the missing
            // file.
            if (!File.Exists(aXML_File_Path)) throw new InputDataException("Le fichier que vous avez spécifié n'existe pas. Adresse du fichier : "
                + System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));

            XElement RT_XElement = XElement.Load(aXML_File_Path);
            Load_RT_Project_From_XElement(RT_XElement);
        }

        /// <summary>
        /// Replaces this project's content with the data in projectElement. The cleanup steps below
        /// modify projectElement in place, so the caller's tree changes too.
        /// </summary>
        public void Load_RT_Project_From_XElement(XElement projectElement)
        {
            // recherche les élements vides, les supprimes
            var emptyElements = projectElement.Descendants().Where(element => element.IsEmpty);
            // Only elements with no content count as empty. <Date/> is removed, while
            // <Date></Date> is kept with an empty value. The query is re-evaluated on each pass,
            // and the loop stops only once a pass finds none. A removed element leaves its
            // property at the value the new instance's constructor gave it.
            while (emptyElements.Any())
                emptyElements.Remove();

            // remplace la virgule décimal par un point si elle est trouvée c'est l'une des source d'erreur
            var customStringElements = projectElement.Descendants().Where(element => !element.HasElements);
            // This applies to every leaf element, numeric or not. " 3,5 " becomes "3.5".
            foreach (var cst in customStringElements)
                cst.Value = cst.Value.Trim().Replace(',', '.');

            XmlReader RTXmlReader = projectElement.CreateReader();
            var RTProjectSerializer = new XmlSerializer(typeof(RT_Data_Projet));
            RT2012.RT_Data_Projet RT_Project_Deserialise_Obj;

            try
            {
                // A separate instance is deserialized because this object cannot be replaced; its
                // members are copied over afterwards.
                RT_Project_Deserialise_Obj = (RT2012.RT_Data_Projet)RTProjectSerializer.Deserialize(RTXmlReader);
            }
            catch (InputDataException RTexc)
            {
                throw new InputDataException(RTexc.Message + System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }
            catch (NotAKnownExtension NotAKWTExc)
            {
                throw new NotAKnownExtension(NotAKWTExc.Message + System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }
            catch (Exception exc)
            {
                // Reports the innermost exception's message and, when it has one, the name of the
                // type whose member threw it.
                string Generic_message = "Erreur de Serialization XML \n." + exc.GetBaseException().Message;
                if (exc.GetBaseException().TargetSite.ReflectedType.Name != null) Generic_message += "\n Objet : " + exc.GetBaseException().TargetSite.ReflectedType.Name.ToString() + "\n";
                throw new InputDataException(Generic_message + "\n" + System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetAssembly(typeof(RT_Data_Projet)).CodeBase));
            }

            // Every member is overwritten, so collections are replaced rather than merged. A
            // collection whose element was absent arrives as the empty instance from the new
            // object's constructor, while an absent Simu arrives as null.
            this.Name = RT_Project_Deserialise_Obj.Name;
            this.Index = RT_Project_Deserialise_Obj.Index;
            this.Comment = RT_Project_Deserialise_Obj.Comment;
            this.Date = RT_Project_Deserialise_Obj.Date;
            this.Version = RT_Project_Deserialise_Obj.Version;
            this.Generation_Collection = RT_Project_Deserialise_Obj.Generation_Collection;
            this.Batiment_Collection = RT_Project_Deserialise_Obj.Batiment_Collection;
            this.PV_install_Collection = RT_Project_Deserialise_Obj.PV_install_Collection;
            this.Simu = RT_Project_Deserialise_Obj.Simu;
            this.Distribution_Intergroupe_Chaud_Collection = RT_Project_Deserialise_Obj.Distribution_Intergroupe_Chaud_Collection;
            this.Distribution_Intergroupe_Froid_Collection = RT_Project_Deserialise_Obj.Distribution_Intergroupe_Froid_Collection;
            this.Distribution_Intergroupe_ECS_Collection = RT_Project_Deserialise_Obj.Distribution_Intergroupe_ECS_Collection;
            this.Distribution_Intergroupe_Mixte_Collection = RT_Project_Deserialise_Obj.Distribution_Intergroupe_Mixte_Collection;
            this.PCAD_Collection = RT_Project_Deserialise_Obj.PCAD_Collection;
            this.Parking_Collection = RT_Project_Deserialise_Obj.Parking_Collection;
        }

        #region CheckIndexValidity
        /// <summary>
        /// Duplicates inside a single collection type have already thrown during the first call.
        /// When generator-type indexes clash, the scan runs a second time to build the message.
        /// </summary>
        internal void CheckId()
        {
            if (this.CheckIndexUnicity().Item1)
            {
                /// E0111 - #1 => "Merci de modifier les index pour éviter les duplicats."
                throw new InputDataException("Merci de modifier les index pour éviter les duplicats.\n" + this.CheckIndexUnicity().Item2);
            }
        }
        /// <summary>
        /// cette fct lève une exception si deux éléments d'une même collection ont le même index,
        /// et renvoit Vrai si plusieurs générateurs partagent le même index
        /// </summary>
        /// <returns></returns>
        /// 

        private System.Tuple<bool, String> CheckIndexUnicity()
        {
            // Keyed by the collection property's type, so every collection of the same type
            // anywhere in the project shares one list. Indexes must therefore be unique across all
            // of them, even when they belong to different parent items.
            Dictionary<Type, List<object>> Dictionnaire_des_collections = new Dictionary<Type, List<object>>();
            this.GetPropertiesCollection(this, Dictionnaire_des_collections);

            foreach (Type TypeCollection in Dictionnaire_des_collections.Keys)
            {
                List<int> Indexes = new List<int>();
                // Items are read through dynamic, so each one must expose an Index property at run
                // time. A second item with index 3 in the same type's list throws at once.
                foreach (dynamic Item in Dictionnaire_des_collections[TypeCollection])
                {
                    /// E0111 - #1 => "Plusieurs élements d'index "
                    ///        - #2 => " sont présent dans la collection "
                    if (Indexes.Contains(Item.Index)) throw new InputDataException("Plusieurs élements d'index " + Item.Index + " sont présent dans la collection " + TypeCollection.ToString() + ". Veuillez vérifier l'unicité de votre jeu de données.");
                    Indexes.Add(Item.Index);
                }
            }

            List<object> Regrouped_New_Collections = new List<object>();

            foreach (Type Type in Dictionnaire_des_collections.Keys)
            {
                // Items from these three collection types are pooled into one list, so their
                // indexes must not collide with each other either.
                if (Type == typeof(Entree.Gen.RT_Data_Generateur_Collection) || Type == typeof(Data_Source_Ballon_Base_Collection) || Type == typeof(Data_Source_Ballon_Appoint_Collection))
                {
                    Regrouped_New_Collections.AddRange(Dictionnaire_des_collections[Type]);
                }
            }

            var Indexes2 = new List<int>();
            var Message = string.Empty;
            foreach (dynamic Item in Regrouped_New_Collections)
            {
                // The first item with a given index is accepted and each later one is reported.
                // Indexes 1, 2, 1, 1 produce two messages, for the third and fourth items.
                // Reported items must also expose a Name property.
                if (Indexes2.Contains(Item.Index))
                {

                    /// E0111 - #1 => "L'élement de type 'Générateurs' de nom "
                    ///        - #2 => " et d'index "
                    ///        - #3 => " est en conflit avec un autre élément de même index.\n"
                    Message = Message + "L'élement de type 'Générateurs' de nom " + Item.Name + " et d'index " + Item.Index + " est en conflit avec un autre élément de même index.\n";
                    continue;
                }
                Indexes2.Add(Item.Index);

            }

            // The flag is true exactly when at least one conflict was recorded.
            return new Tuple<bool, string>(Message != string.Empty, Message);

        }


        /// <summary>
        /// Depth-first walk over public properties. A value that derives from CollectionBase has
        /// its items added under the property's type, and then each item is walked in turn. Values
        /// that are not collections are never entered, so collections reachable only through them
        /// are never gathered.
        /// </summary>
        private void GetPropertiesCollection(object aObj, Dictionary<Type, List<object>> aGlobalCollection)
        {
            if (aObj == null) return;
            Type type = aObj.GetType();
            PropertyInfo[] propertyInfos = type.GetProperties();

            foreach (PropertyInfo PropertyInfo_i in propertyInfos)
            {
                Type PropertyType = PropertyInfo_i.PropertyType;

                if (PropertyType == typeof(string)) continue;

                object PropertyValue = PropertyInfo_i.GetValue(aObj, null);
                if (PropertyValue is System.Collections.CollectionBase)
                {
                    System.Collections.IList localCollection = PropertyValue as System.Collections.CollectionBase;
                    // The first sighting of a type creates its list; later collections of the same
                    // type append to it.
                    if (!aGlobalCollection.Keys.Contains(PropertyType))
                    {
                        aGlobalCollection[PropertyType] = new List<object>();
                    }
                    foreach (object item in localCollection)
                    {
                        aGlobalCollection[PropertyType].Add(item);
                    }

                    // All items are added before any is recursed into, so a collection's own items
                    // come before the items of its nested collections in the lists.
                    foreach (object item in localCollection)
                    {
                        this.GetPropertiesCollection(item, aGlobalCollection);
                    }
                }
            }
        }


        #endregion

        #region JSON 
        /// <summary>
        /// Permet de créer un fichier JSON en fonction du chemin passé en paramètre
        /// </summary>
        /// <param name="aJSONPath"></param>
        public string WriteToJSON(string aJSONPath = "projet.json")
        {
            /* Création d'un DataContractSerializer qui prend pour paramètre le type du projet */
            MemoryStream MS = new MemoryStream();
            // The data contract serializer writes only members marked DataMember. Among this
            // class's own properties, only Comment, Date, Version and the generation and building
            // collections reach the JSON.
            DataContractJsonSerializer DataContractJsonSerializer = new DataContractJsonSerializer(typeof(RT_Data_Projet));
            DataContractJsonSerializer.WriteObject(MS, this);//Serialization  

            byte[] json = MS.ToArray();
            MS.Close();
            // The same text is written to the file, replacing any existing content, and then
            // returned. The default path is relative to the working directory.
            File.WriteAllText(aJSONPath, Encoding.UTF8.GetString(json, 0, json.Length));
            return Encoding.UTF8.GetString(json, 0, json.Length);
           }
        #endregion
    }
}
