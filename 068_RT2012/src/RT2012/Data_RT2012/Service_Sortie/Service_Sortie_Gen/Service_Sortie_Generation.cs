/*
 * Serializes one generation result into a Sortie_Generation element. After naming and the base
 * overload, it writes four O_Idsousdim flags as 1 or 0, then a Sortie_Generateur_Collection of
 * generators. It ends with a Sortie_Production_Stockage_Collection whose entries each carry their
 * own nested generator collection. Generators can therefore appear at two levels: directly here
 * and inside each production-storage entry.
 */
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using System;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Gen
{
    /// <summary>
    /// Serializer d'une structure Sortie_Generation
    /// </summary>
    class Service_Sortie_Generation : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Generation
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Generation sortie_Generation)
        {
            // Création de l'élément XML créé à partir de la Sortie_Generation

            XElement sortieGeneration = new XElement("Sortie_Generation");

            // Noms des éléments
            if (string.IsNullOrEmpty(sortie_Generation.Name))
                sortie_Generation.Name = "Generation_" + sortie_Generation.Index.ToString();

            sortieGeneration = this.CreeXMLElementAPartirDe(sortieGeneration, sortie_Generation);
            // The ternary writes "1" or "0"; passing the bool itself would give XElement's "true"
            // or "false" text.
            sortieGeneration.Add(new XElement("O_Idsousdim_Court_Ch", sortie_Generation.O_Idsousdim_Court_Ch ? 1 : 0));
            sortieGeneration.Add(new XElement("O_Idsousdim_Long_Ch", sortie_Generation.O_Idsousdim_Long_Ch ? 1 : 0));
            sortieGeneration.Add(new XElement("O_Idsousdim_Court_Fr", sortie_Generation.O_Idsousdim_Court_Fr ? 1 : 0));
            sortieGeneration.Add(new XElement("O_Idsousdim_Long_Fr", sortie_Generation.O_Idsousdim_Long_Fr ? 1 : 0));

            // An empty generator list still produces this wrapper, with no children.
            XElement sortie_Generateur_Collection = new XElement("Sortie_Generateur_Collection");

            // 1.Liste des données d'entrées, 1
            Service_Sortie_Generateur service_Sortie_Generateur = new Service_Sortie_Generateur();

            // Each unnamed generator gets "Generateur_" plus its index as its name, so the
            // structures in the list are changed.
            foreach (RT_Data_Sortie_Generateur elem in sortie_Generation.Data_Sortie_Generateur_Collection)
                sortie_Generateur_Collection.Add(service_Sortie_Generateur.CreeXMLElementAPartirDe(elem));

            sortieGeneration.Add(sortie_Generateur_Collection);

            // 2.Liste des données d'entrées, N
            XElement sortie_Production_Stockage_Collection = new XElement("Sortie_Production_Stockage_Collection");

            // This serializer names unnamed entries "Production_Stockage_" plus the index and
            // nests their generators, using a fresh Service_Sortie_Generateur.
            Service_Sortie_Production_Stockage service_Sortie_Production_Stockage = new Service_Sortie_Production_Stockage();

            foreach (RT_Data_Sortie_Production_Stockage elem in sortie_Generation.Data_Sortie_Production_Stockage_Collection)
                sortie_Production_Stockage_Collection.Add(service_Sortie_Production_Stockage.CreeXMLElementAPartirDe(elem));

            // It is appended after the generator collection, which makes it the last child.
            sortieGeneration.Add(sortie_Production_Stockage_Collection);

            return sortieGeneration;
        }
    }
}
