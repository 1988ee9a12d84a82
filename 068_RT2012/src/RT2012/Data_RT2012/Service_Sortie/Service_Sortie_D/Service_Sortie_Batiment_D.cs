using System;
using System.Xml.Linq;
using RT2012.Sortie.RT_Data_Sortie_D;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_D
{
    /// <summary>
    /// Serializer d'une structure Sortie_Batiment_D
    /// </summary>
    class Service_Sortie_Batiment_D : Service_Sortie_Base
    {
        /// <summary>
        /// Renvoie l'élément XMLELement créé à partir d'une structure Sortie_Batiment_D
        /// </summary>
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_D sortie_Batiment_D)
        { 
            // Création de l'élément XML créé à partir de la Sortie_Batiment_D

            XElement sortieBatimentD = new XElement("Sortie_Batiment_D");

            // 1.Noms des éléments
            if (String.IsNullOrEmpty(sortie_Batiment_D.Name))
                sortie_Batiment_D.Name = "Batiment_" + sortie_Batiment_D.Index.ToString();

            // Name defaulting precedes the base call; the input object keeps the generated name.
            sortieBatimentD = this.CreeXMLElementAPartirDe(sortieBatimentD, sortie_Batiment_D);

            XElement sortie_Zone_D_Collection = new XElement("Sortie_Zone_D_Collection");

            // 2.Liste des données d'entrées, 1
            Service_Sortie_Zone_D service_Sortie_Zone_D = new Service_Sortie_Zone_D();

            // An empty zone list still yields an empty Sortie_Zone_D_Collection element.
            foreach (RT_Data_Sortie_Zone_D elem in sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
                sortie_Zone_D_Collection.Add(service_Sortie_Zone_D.CreeXMLElementAPartirDe(elem));

            sortieBatimentD.Add(sortie_Zone_D_Collection);

            return sortieBatimentD;
        }
    }
}
