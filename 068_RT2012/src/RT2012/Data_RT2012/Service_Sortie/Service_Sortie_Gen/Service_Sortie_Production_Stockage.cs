using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using System;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Gen
{
    /// <summary>
    /// Serializer d'une structure Sortie_Production_Stockage
    /// </summary>
    class Service_Sortie_Production_Stockage : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Production_Stockage
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Production_Stockage sortie_Production_Stockage)
        {
            // Création de l'élément XML créé à partir de la Sortie_Production_Stockage

            XElement sortieProductionStockage = new XElement("Sortie_Production_Stockage");

            // Noms des éléments
            if (string.IsNullOrEmpty(sortie_Production_Stockage.Name))
                sortie_Production_Stockage.Name = "Production_Stockage_" + sortie_Production_Stockage.Index.ToString();

            // The default name is applied before this call; the input object keeps that name
            // afterwards.
            sortieProductionStockage = this.CreeXMLElementAPartirDe(sortieProductionStockage, sortie_Production_Stockage);

            XElement sortie_Generateur_Collection = new XElement("Sortie_Generateur_Collection");

            // 2.Liste des données d'entrées, 1
            Service_Sortie_Generateur service_Sortie_Generateur = new Service_Sortie_Generateur();

            // Nested generators are serialized with the same rules as under a generation, so bins
            // and rounding match.
            foreach (RT_Data_Sortie_Generateur elem in sortie_Production_Stockage.Data_Sortie_Generateur_Collection)
                sortie_Generateur_Collection.Add(service_Sortie_Generateur.CreeXMLElementAPartirDe(elem));

            sortieProductionStockage.Add(sortie_Generateur_Collection);

            return sortieProductionStockage;
        }
    }
}
