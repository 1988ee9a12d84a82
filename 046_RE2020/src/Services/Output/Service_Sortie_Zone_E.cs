/*
 * Serialises one E-kind zone into a Sortie_Zone_E element. After the fallback name and the shared
 * base properties, it writes two hourly series, Theta_Ext and Isr_Horiz, through
 * Service_Sortie_Horaire. The groups, serialised by Service_Sortie_Groupe_E, follow them. Unlike
 * the D zone, it writes no surfaces.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Zone_E : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Zone_E sortie_Zone_E)
        {
            XElement xml_Sortie_Zone_E = new XElement("Sortie_Zone_E");

            if (string.IsNullOrEmpty(sortie_Zone_E.Name))
            {
                sortie_Zone_E.Name = "Zone_" + sortie_Zone_E.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Zone_E = CreeXMLElementAPartirDe(xml_Sortie_Zone_E, sortie_Zone_E);

            // Ajouter les propriétés spécifiques

            XElement xml_Sortie_Groupe_E_Collection = new XElement("Sortie_Groupe_E_Collection");
            // The group collection is built here but attached only after the two hourly series,
            // and Add order sets document order: Theta_Ext, Isr_Horiz, then
            // Sortie_Groupe_E_Collection.
            foreach (RT_Data_Sortie_Groupe_E groupe in sortie_Zone_E.Data_Sortie_Groupe_E_Collection)
            {
                xml_Sortie_Groupe_E_Collection.Add(new Service_Sortie_Groupe_E().CreeXMLElementAPartirDe(groupe));
            }

            // Sorties horaires

            XElement xml_O_Theta_Ext = new XElement("Theta_Ext");
            // Series entries keep their source order, and an empty series still yields an empty
            // wrapper.
            foreach (RT_Data_Sortie_Horaire sortie_horaire in sortie_Zone_E.Theta_Ext)
            {
                xml_O_Theta_Ext.Add(new Service_Sortie_Horaire().CreeXMLElementAPartirDe(sortie_horaire));
            }

            XElement xml_O_Isr_Horiz = new XElement("Isr_Horiz");
            foreach (RT_Data_Sortie_Horaire sortie_horaire in sortie_Zone_E.Isr_Horiz)
            {
                xml_O_Isr_Horiz.Add(new Service_Sortie_Horaire().CreeXMLElementAPartirDe(sortie_horaire));
            }

            xml_Sortie_Zone_E.Add(xml_O_Theta_Ext);
            xml_Sortie_Zone_E.Add(xml_O_Isr_Horiz);

            xml_Sortie_Zone_E.Add(xml_Sortie_Groupe_E_Collection);

            return xml_Sortie_Zone_E;
        }
    }
}
