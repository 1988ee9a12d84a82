using System;
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_E;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_E
{
    /// <summary>
    /// Serializer d'une structure Sortie_Batiment_E
    /// </summary>
    class Service_Sortie_Batiment_E : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Batiment_E
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_E sortie_Batiment_E)
        {
            // Création de l'élément XML créé à partir de la Sortie_Batiment_E

            XElement sortieBatimentE = new XElement("Sortie_Batiment_E");

            // Noms des éléments
            if (String.IsNullOrEmpty(sortie_Batiment_E.Name))
                sortie_Batiment_E.Name = "Batiment_" + sortie_Batiment_E.Index.ToString();

            // The default name must be set first; note zones and buildings both use Index, so
            // names repeat across parents.
            sortieBatimentE = this.CreeXMLElementAPartirDe(sortieBatimentE, sortie_Batiment_E);

            XElement sortie_Zone_E_Collection = new XElement("Sortie_Zone_E_Collection");

            // 2.Liste des données d'entrées, 1
            Service_Sortie_Zone_E service_Sortie_Zone_E = new Service_Sortie_Zone_E();

            // Zones appear in collection order; an empty list gives an empty
            // Sortie_Zone_E_Collection element.
            foreach (RT_Data_Sortie_Zone_E elem in sortie_Batiment_E.Data_Sortie_Zone_E_Collection)
                sortie_Zone_E_Collection.Add(service_Sortie_Zone_E.CreeXMLElementAPartirDe(elem));

            sortieBatimentE.Add(sortie_Zone_E_Collection);

            return sortieBatimentE;
        }
    }
}
