/*
 * Produces the Sortie_Batiment_E element for one E-kind building. After the fallback name and the
 * base class's shared properties, each zone goes through Service_Sortie_Zone_E and lands in a
 * Sortie_Zone_E_Collection child.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Batiment_E : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Batiment_E sortie_Batiment_E)
        {
            XElement xml_Sortie_Batiment_E = new XElement("Sortie_Batiment_E");

            if (string.IsNullOrEmpty(sortie_Batiment_E.Name))
            {
                // With no Name, Index 7 gives "Batiment_7", assigned before the base overload is
                // called.
                sortie_Batiment_E.Name = "Batiment_" + sortie_Batiment_E.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Batiment_E = CreeXMLElementAPartirDe(xml_Sortie_Batiment_E, sortie_Batiment_E);

            // Ajouter les propriétés spécifiques
            XElement xml_Sortie_Zone_E_Collection = new XElement("Sortie_Zone_E_Collection");
            // Zones are appended in the order the collection enumerates them, and a null
            // collection would throw at this foreach.
            foreach (RT_Data_Sortie_Zone_E zone in sortie_Batiment_E.Data_Sortie_Zone_E_Collection)
            {
                xml_Sortie_Zone_E_Collection.Add(new Service_Sortie_Zone_E().CreeXMLElementAPartirDe(zone));
            }

            xml_Sortie_Batiment_E.Add(xml_Sortie_Zone_E_Collection);
            return xml_Sortie_Batiment_E;
        }
    }
}
