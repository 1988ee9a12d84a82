/*
 * Appends the header that every output service shares to an element the caller created, then
 * returns that same element. Index comes first, and Name and Description are added only when they
 * are non-empty.
 */
using System.Xml.Linq;

namespace RE2020.Services.Output
{
    internal abstract class Service_Sortie_Base
    {
        #region Fonctions publiques
        public XElement CreeXMLElementAPartirDe(XElement element, RT_Data_Sortie_Base sortie_base)
        {
            // Index is always written, and always as the first child.
            element.Add(new XElement(nameof(RT_Data_Sortie_Base.Index), sortie_base.Index));
            
            if (!string.IsNullOrEmpty(sortie_base.Name))
            {
                element.Add(new XElement(nameof(RT_Data_Sortie_Base.Name), sortie_base.Name));
            }
            if (!string.IsNullOrEmpty(sortie_base.Description))
            {
                element.Add(new XElement(nameof(RT_Data_Sortie_Base.Description), sortie_base.Description));
            }
            return element;
        }
        #endregion Fonctions publiques
    }
}
