/*
 * Turns one D-kind building record into a Sortie_Batiment_D element. A fallback name is set first
 * and the base class adds the shared properties. Each zone is then serialised by
 * Service_Sortie_Zone_D into a Sortie_Zone_D_Collection child.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Batiment_D : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_D sortie_Batiment_D)
        {
            XElement xml_Sortie_Batiment_D = new XElement("Sortie_Batiment_D");

            // A null or empty Name is replaced before the record reaches the base overload, so
            // Index 3 gives "Batiment_3".
            if (string.IsNullOrEmpty(sortie_Batiment_D.Name))
            {
                sortie_Batiment_D.Name = "Batiment_" + sortie_Batiment_D.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Batiment_D = CreeXMLElementAPartirDe(xml_Sortie_Batiment_D, sortie_Batiment_D);

            // Ajouter les propriétés spécifiques
            XElement xml_Sortie_Zone_D_Collection = new XElement("Sortie_Zone_D_Collection");
            foreach (RT_Data_Sortie_Zone_D zone in sortie_Batiment_D.Data_Sortie_Zone_D_Collection)
            {
                xml_Sortie_Zone_D_Collection.Add(new Service_Sortie_Zone_D().CreeXMLElementAPartirDe(zone));
            }
            // The wrapper is added even when the building has no zones, so it then appears empty.
            xml_Sortie_Batiment_D.Add(xml_Sortie_Zone_D_Collection);

            return xml_Sortie_Batiment_D;
        }
    }
}
