/*
 * Produces the Sortie_Production_Stockage element for one record, with a fallback name, the shared
 * base properties and a generator collection serialised by Service_Sortie_Generateur.
 * Service_Sortie_Generation calls it, so these generators sit one level below the generation's
 * own.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Production_Stockage : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Production_Stockage sortie_Production_Stockage)
        {
            XElement xml_Sortie_Production_Stockage = new XElement("Sortie_Production_Stockage");

            if (string.IsNullOrEmpty(sortie_Production_Stockage.Name))
            {
                // The prefix itself holds an underscore, so Index 5 gives "Production_Stockage_5".
                sortie_Production_Stockage.Name = "Production_Stockage_" + sortie_Production_Stockage.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Production_Stockage = CreeXMLElementAPartirDe(xml_Sortie_Production_Stockage, sortie_Production_Stockage);

            // Ajouter les propriétés spécifiques
            XElement xml_Sortie_Generateur_Collection = new XElement("Sortie_Generateur_Collection");
            foreach (RT_Data_Sortie_Generateur generateur in sortie_Production_Stockage.Data_Sortie_Generateur_Collection)
            {
                xml_Sortie_Generateur_Collection.Add(new Service_Sortie_Generateur().CreeXMLElementAPartirDe(generateur));
            }
            // The collection wrapper is added even when it holds no generators.
            xml_Sortie_Production_Stockage.Add(xml_Sortie_Generateur_Collection);

            return xml_Sortie_Production_Stockage;
        }
    }
}
