/*
 * Builds the Sortie_PCAD element for one record: a fallback name, the shared base properties, then
 * a Sortie_Generateur_Collection filled by Service_Sortie_Generateur with one element per
 * generator.
 */
using System;
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal class Service_Sortie_PCAD : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_PCAD sortie_PCAD)
        {
            XElement xml_Sortie_PCAD = new XElement("Sortie_PCAD");

            if (string.IsNullOrEmpty(sortie_PCAD.Name))
            {
                // A missing Name becomes "PCAD_" plus Index, so Index 4 gives "PCAD_4".
                sortie_PCAD.Name = "PCAD_" + sortie_PCAD.Index.ToString();
            }

            // Ajouter les propriétés génériques
            xml_Sortie_PCAD = CreeXMLElementAPartirDe(xml_Sortie_PCAD, sortie_PCAD);

            // Ajouter les propriétés spécifiques
            XElement xml_Sortie_Generateur_Collection = new XElement("Sortie_Generateur_Collection");
            foreach (RT_Data_Sortie_Generateur generateur in sortie_PCAD.Data_Sortie_Generateur_Collection)
            {
                xml_Sortie_Generateur_Collection.Add(new Service_Sortie_Generateur().CreeXMLElementAPartirDe(generateur));
            }
            // The wrapper is added even when the record holds no generators.
            xml_Sortie_PCAD.Add(xml_Sortie_Generateur_Collection);

            return xml_Sortie_PCAD;
        }
    }
}
