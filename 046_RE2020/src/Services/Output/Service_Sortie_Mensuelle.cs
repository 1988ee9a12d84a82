/*
 * Writes one monthly value as a Sortie_Mensuelle element, with no fallback name and no shared base
 * properties.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Mensuelle : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Mensuelle sortie_mensuelle)
        {
            XElement xml_Sortie_mensuelle = new XElement("Sortie_Mensuelle");

            xml_Sortie_mensuelle.Add(new XElement("Index", sortie_mensuelle.Mois));
            xml_Sortie_mensuelle.Add(new XElement("Mois", sortie_mensuelle.Mois));
            // Valeur is rounded to one decimal, so 3.14 is written as 3.1.
            xml_Sortie_mensuelle.Add(new XElement("Valeur", Math.Round(sortie_mensuelle.Valeur, 1)));

            return xml_Sortie_mensuelle;
        }
    }
}
