/*
 * Gives output services one shared helper that writes an output record's common fields as child
 * XML elements.
 */
using RE2020.Sortie;
using System;
using System.Linq;
using System.Xml.Linq;

namespace RE2020.Data_RE2020.Service_Sortie
{
    internal abstract class Service_Sortie_Base
    {
        //Ajoute les éléments généraux des sorties dans le document xélement
        public XElement CreeXMLElementAPartirDe(XElement element, RT_Data_Sortie_Base sortie_base)
        {
            // Index is always added; Name and Description are skipped when null or empty, and the
            // same element is returned after being modified.
            element.Add(new XElement("Index", sortie_base.Index));
            if (!string.IsNullOrEmpty(sortie_base.Name))
                element.Add(new XElement("Name", sortie_base.Name));
            if (!string.IsNullOrEmpty(sortie_base.Description))
                element.Add(new XElement("Description", sortie_base.Description));

            return element;
        }
    }
}
