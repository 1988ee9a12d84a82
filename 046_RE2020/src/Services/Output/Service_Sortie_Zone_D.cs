/*
 * Builds the Sortie_Zone_D element for one D-kind zone. It writes a fallback name, the shared base
 * properties and the three surfaces rounded to one decimal. Each group is then serialised by
 * Service_Sortie_Groupe_D into a Sortie_Groupe_D_Collection child. Service_Sortie_Batiment_D calls
 * it for each zone of a building.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Zone_D : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_D sortie_Zone_D)
        {
            XElement xml_Sortie_Zone_D = new XElement("Sortie_Zone_D");

            if (string.IsNullOrEmpty(sortie_Zone_D.Name))
            {
                // The Zone_ prefix is the same as in Service_Sortie_Zone_E, so Index 2 gives
                // "Zone_2" in both kinds.
                sortie_Zone_D.Name = "Zone_" + sortie_Zone_D.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Zone_D = CreeXMLElementAPartirDe(xml_Sortie_Zone_D, sortie_Zone_D);

            // Ajouter les propriétés spécifiques

            xml_Sortie_Zone_D.Add(new XElement("O_SREF", Math.Round(sortie_Zone_D.O_SREF, 1)));
            xml_Sortie_Zone_D.Add(new XElement("O_SHAB", Math.Round(sortie_Zone_D.O_SHAB, 1)));
            xml_Sortie_Zone_D.Add(new XElement("O_SU", Math.Round(sortie_Zone_D.O_SU, 1)));

            XElement xml_Sortie_Groupe_D_Collection = new XElement("Sortie_Groupe_D_Collection");
            foreach (RT_Data_Sortie_Groupe_D groupe in sortie_Zone_D.Data_Sortie_Groupe_D_Collection)
            {
                xml_Sortie_Groupe_D_Collection.Add(new Service_Sortie_Groupe_D().CreeXMLElementAPartirDe(groupe));
            }
            // The group wrapper comes after the surfaces and appears empty when the zone has no
            // groups.
            xml_Sortie_Zone_D.Add(xml_Sortie_Groupe_D_Collection);

            return xml_Sortie_Zone_D;
        }
    }
}
