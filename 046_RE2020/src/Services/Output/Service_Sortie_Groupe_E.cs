/*
 * Writes the Sortie_Groupe_E element for one E-kind group. It adds a fallback name, the shared
 * base properties, the three surfaces, O_Tic, O_Tic_Ref and the integer group type. Two hourly
 * series, O_Tic_h and O_Tic_ref_h, follow, each serialised entry by entry through
 * Service_Sortie_Horaire.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_Groupe_E : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Groupe_E sortie_Groupe_E)
        {
            XElement xml_Sortie_Groupe_E = new XElement("Sortie_Groupe_E");

            if (string.IsNullOrEmpty(sortie_Groupe_E.Name))
            {
                sortie_Groupe_E.Name = "Groupe_" + sortie_Groupe_E.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_Groupe_E = CreeXMLElementAPartirDe(xml_Sortie_Groupe_E, sortie_Groupe_E);

            // Ajouter les propriétés spécifiques
            xml_Sortie_Groupe_E.Add(new XElement("O_SREF", Math.Round(sortie_Groupe_E.O_SREF, 1)));
            xml_Sortie_Groupe_E.Add(new XElement("O_SHAB", Math.Round(sortie_Groupe_E.O_SHAB, 1)));
            xml_Sortie_Groupe_E.Add(new XElement("O_SU", Math.Round(sortie_Groupe_E.O_SU, 1)));
            
            // O_Tic and O_Tic_Ref are rounded to one decimal with no scaling, unlike the PPD
            // values of Service_Sortie_Groupe_D.
            xml_Sortie_Groupe_E.Add(new XElement("O_Tic", Math.Round(sortie_Groupe_E.O_Tic, 1)));
            xml_Sortie_Groupe_E.Add(new XElement("O_Tic_Ref", Math.Round(sortie_Groupe_E.O_Tic_Ref, 1)));
            // The group type takes the same integer form as in Service_Sortie_Groupe_D.
            xml_Sortie_Groupe_E.Add(new XElement("O_Type_Groupe", (int)sortie_Groupe_E.O_Type_Groupe));
            
            // Sorties horaires
            XElement xml_O_Tic_h = new XElement("O_Tic_h");
            // Each series keeps the enumeration order of its source, and its wrapper is added even
            // when empty. A null series would throw at the foreach.
            foreach (RT_Data_Sortie_Horaire sortie_horaire in sortie_Groupe_E.O_Tic_h)
            {
                xml_O_Tic_h.Add(new Service_Sortie_Horaire().CreeXMLElementAPartirDe(sortie_horaire));
            }
            xml_Sortie_Groupe_E.Add(xml_O_Tic_h);

            // Sorties horaires
            XElement xml_O_Tic_ref_h = new XElement("O_Tic_ref_h");
            foreach (RT_Data_Sortie_Horaire sortie_horaire in sortie_Groupe_E.O_Tic_ref_h)
            {
                xml_O_Tic_ref_h.Add(new Service_Sortie_Horaire().CreeXMLElementAPartirDe(sortie_horaire));
            }
            xml_Sortie_Groupe_E.Add(xml_O_Tic_ref_h);

            return xml_Sortie_Groupe_E;
        }
    }
}
