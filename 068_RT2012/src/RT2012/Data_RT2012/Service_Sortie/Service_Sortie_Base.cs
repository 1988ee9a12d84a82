/*
 * Gives output services one shared step: it appends the result's Index to a given XML element,
 * adds Name only when it is neither null nor empty, and returns that same element so the caller
 * can keep adding to it.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RT2012.Sortie;

namespace RT2012.Data_RT2012.Service_Sortie
{
    abstract class Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe( XElement element, RT_Data_Sortie_Base sortie_base )
        {
            element.Add(new XElement("Index", sortie_base.Index));
            if( sortie_base.Name != null && sortie_base.Name != string.Empty ) element.Add(new XElement("Name", sortie_base.Name));
            return element;
        }
    }
}
