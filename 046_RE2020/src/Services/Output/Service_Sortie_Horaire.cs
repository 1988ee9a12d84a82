/*
 * Writes one hourly value as a Sortie_Horaire element with Index, Heure and Valeur. Unlike the
 * other services, it sets no fallback name and never calls the base overload for shared
 * properties.
 */
using System;
using System.Linq;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Horaire : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Horaire sortie_horaire)
        {
            XElement xml_Sortie_horaire = new XElement("Sortie_Horaire");

            xml_Sortie_horaire.Add(new XElement("Index", sortie_horaire.Index));
            xml_Sortie_horaire.Add(new XElement("Heure", sortie_horaire.Heure));
            // Only Valeur is rounded, to one decimal, so 18.46 is written as 18.5.
            xml_Sortie_horaire.Add(new XElement("Valeur", Math.Round(sortie_horaire.Valeur, 1)));

            return xml_Sortie_horaire;
        }
    }
}
